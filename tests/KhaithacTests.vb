Imports System.Diagnostics
Imports System.IO

''' <summary>
''' xUnit makes a new instance for each test and disposes it afterwards, so every test gets a fresh
''' folder and a fresh, shown khaithac.
''' </summary>
Public Class KhaithacTests
    Implements IDisposable

    ''' <summary>
    ''' This is initialized before form, so chung's globals already point at this test's folder when
    ''' khaithac is created.
    ''' </summary>
    Private ReadOnly folder As New ProgramFolder
    Private ReadOnly form As New khaithac

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Sub Period(tuthang As String, tunam As String, denthang As String, dennam As String)
        form.Ttuthang.Text = tuthang
        form.Ttunam.Text = tunam
        form.Tdenthang.Text = denthang
        form.Tdennam.Text = dennam
    End Sub

    ' Clicks Thực hiện and gives the messages that it showed.
    Private Function Thuchien() As List(Of String)
        Dim messages As New List(Of String)
        ' The click's modal message boxes would block PerformClick. The timer closes each one and
        ' keeps its text, so an empty list means no message appeared.
        ProgramFolder.Answering(Sub() form.Bthuchien.PerformClick(),
                                Sub(dialog, text)
                                    messages.Add(text)
                                    dialog.Close()
                                End Sub)
        Return messages
    End Function

    <Fact>
    Public Sub Start_OpensKhaiThacDuLieu()
        ' Sub Main looks for chung.mdb and data.mdb beside the executable, so the exe runs from
        ' this test's folder.
        File.Copy(ProgramFolder.Built("b5.exe"), Path.Combine(folder.Folder, "b5.exe"))
        Dim start As New ProcessStartInfo("mono", "b5.exe") With {.WorkingDirectory = folder.Folder, .UseShellExecute = False}
        ' MONO_IOMAP=all lets Mono open the program's backslash paths.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using program = Process.Start(start)
            Dim found = ""
            ' xdotool is polled every 500 ms, for up to about 30 seconds, for a window with that
            ' title owned by the process. The loop stops early if the program exits.
            For i = 1 To 60
                Dim search As New ProcessStartInfo("xdotool", "search --pid " & program.Id & " --name ""Khai thác dữ liệu""") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                Using xdotool = Process.Start(search)
                    found = xdotool.StandardOutput.ReadToEnd()
                    xdotool.WaitForExit()
                End Using
                If found <> "" OrElse program.HasExited Then Exit For
                Threading.Thread.Sleep(500)
            Next
            ' Whether the program was running is read before Kill. Otherwise the program would
            ' never end.
            Dim running = Not program.HasExited
            If running Then program.Kill()
            Assert.True(running)
            Assert.NotEqual("", found)
        End Using
    End Sub

    <Fact>
    Public Sub Thuchien_SumsTheMonthFilesOfThePeriodIntoTheReport()
        ' 0122 is January 2022, outside the period, so only the other two files count.
        folder.MonthFile("0321", "(1, 5, 6, 7), (2, 1, 1, 1)")
        folder.MonthFile("1121", "(3, 10, 20, 30)")
        folder.MonthFile("0122", "(4, 100, 100, 100)")
        folder.Run("chung.mdb", "update nen5 set giatri = 99 where ma is null")
        Period("1", "2021", "12", "2021")

        ' A second run counts each month once.
        Assert.Empty(Thuchien())
        Assert.Empty(Thuchien())

        ' Three rows: two from March and one from November 2021.
        Assert.Equal(3, folder.Query("data.mdb", "select * from haicap").Rows.Count)
        Dim source = form.ReportViewer1.LocalReport.DataSources(0)
        Assert.Equal("DataSet1", source.Name)
        Dim nen5 = CType(source.Value, DataTable).Rows
        ' 99 is the heading row's value, kept as is. The sums are c01 5+1+10=16, c02 6+1+20=27 and
        ' c03 7+1+30=38.
        Assert.Equal({99.0, 16.0, 27.0, 38.0}, nen5.Cast(Of DataRow)().Select(Function(r) CDbl(r("giatri"))))
        Dim parameters = form.ReportViewer1.ParameterText.Lines
        Assert.Equal(10, parameters.Length)
        Assert.Contains("tieude: BÁO CÁO THỐNG KÊ TỔNG HỢP", parameters)
        Assert.Contains("coquan: Sở Kế hoạch và Đầu tư Phòng Thống kê", parameters)
        Assert.Contains("thoigian: Từ tháng 1/2021 đến tháng 12/2021", parameters)
        Assert.Contains("bieuso: Biểu số 5/2019", parameters)
        Assert.Contains("capbaocao: Cộng dồn ", parameters)
    End Sub

    <Fact>
    Public Sub Thuchien_RefusesABadPeriod()
        ' haicap gets a row so the test can show that a refused period leaves it untouched.
        folder.Run("data.mdb", "insert into haicap values (1, 2, 3, 4)")
        Period("13", "2021", "12", "2021")

        Assert.Equal({"Xem lại kỳ thống kê!"}, Thuchien())
        Assert.Equal(1, folder.Query("data.mdb", "select * from haicap").Rows.Count)
        Assert.Empty(form.ReportViewer1.LocalReport.DataSources)
    End Sub

    <Fact>
    Public Sub Thuchien_RefusesAnEndMonthBeforeTheStartMonthOfTheSameYear()
        folder.Run("data.mdb", "insert into haicap values (1, 2, 3, 4)")
        Period("5", "2021", "3", "2021")

        Assert.Equal({"Xem lại kỳ thống kê!"}, Thuchien())
        Assert.Equal(1, folder.Query("data.mdb", "select * from haicap").Rows.Count)
    End Sub

    <Fact>
    Public Sub PeriodBoxes_TakeDigitsOnly()
        ' OnKeyPress is protected. Invoking it raises each box's KeyPress handlers as a typed key
        ' would.
        Dim onKeyPress = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each box In {form.Ttuthang, form.Ttunam, form.Tdenthang, form.Tdennam}
            For Each key In {"a"c, "5"c, ControlChars.Back}
                Dim press As New KeyPressEventArgs(key)
                onKeyPress.Invoke(box, {press})
                ' Only the letter is handled and so dropped; the digit and Backspace pass.
                Assert.Equal(key = "a"c, press.Handled)
            Next
        Next
    End Sub

    <Fact>
    Public Sub Thoat_ClearsTheViewerAndCloses()
        Period("1", "2021", "1", "2021")
        ' The run gives the viewer a data source for Thoát to clear. Its messages are ignored.
        Thuchien()

        form.Bthoat.PerformClick()

        Assert.Empty(form.ReportViewer1.LocalReport.DataSources)
        Assert.True(form.IsDisposed)
    End Sub
End Class
