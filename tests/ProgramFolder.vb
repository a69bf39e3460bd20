Imports System.IO
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' A new program folder laid out as the build's output, with chung's globals pointing at it as
' Sub Main points them at the program's folder.
Public Class ProgramFolder
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "b5-" + Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "data"))
        Directory.CreateDirectory(Path.Combine(Folder, "b5"))
        File.Copy(Built("b5/bcchuan.rdlc"), Path.Combine(Folder, "b5", "bcchuan.rdlc"))
        Run("chung.mdb", File.ReadAllText(Built("chung.sql")))
        Run("data.mdb", File.ReadAllText(Built("data.sql")))
        _thumuc = Folder + "\"
        _fchung = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _thumuc + "chung.mdb"
        _fdata = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _thumuc + "data.mdb"
        _bieu = "5"
        _tenbieu = "BÁO CÁO THỐNG KÊ TỔNG HỢP"
        _xcoquan = "Sở Kế hoạch và Đầu tư"
        _xdonvi = "01"
        _xtendonvi = "Phòng Thống kê"
    End Sub

    ' A file that the build put beside the tests.
    Public Shared Function Built(name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name)
    End Function

    ' Runs SQL on a database file of the folder, such as "data.mdb" or "data/B50321.t01".
    Public Sub Run(file As String, sql As String)
        Using connection As New SqliteConnection("Data Source=" + Path.Combine(Folder, file))
            connection.Open()
            Using command As New SqliteCommand(sql, connection)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Query(file As String, sql As String) As DataTable
        Dim table As New DataTable
        Using connection As New SqliteConnection("Data Source=" + Path.Combine(Folder, file))
            Using adapter As New SqliteDataAdapter(sql, connection)
                adapter.Fill(table)
            End Using
        End Using
        Return table
    End Function

    ' Makes the month file of month MMYY with table tdata holding haicap's columns.
    Public Sub MonthFile(mmyy As String, rows As String)
        Run("data/B5" + mmyy + ".t01", "create table tdata (id integer, c01 real, c02 real, c03 real); insert into tdata values " + rows)
    End Sub

    ' Runs action while a timer answers each dialog that it opens, once: answer gets the dialog,
    ' with the text that it shows when it is Mono's message box, and closes it.
    Public Shared Sub Answering(action As Action, answer As Action(Of Form, String))
        Dim answered As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso answered.Add(f)).ToList()
                    Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    answer(dialog, text?.GetValue(dialog))
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub
End Class
