''' <summary>
''' Tests tracuu against a new ProgramFolder per test, whose data.mdb starts with two hdata records.
''' DoubleClick raises the grid's protected OnCellDoubleClick through reflection, so tracuu's
''' CellDoubleClick handler opens nhap modally. Answering's timer then hands that nhap to the test's
''' callback, which reads or edits its boxes and clicks exitnow. The asserts check both the SQLite
''' file, read outside the program, and the table that tracuu loads again after the dialog.
''' </summary>
Public Class TracuuTests
    Implements IDisposable

    Private ReadOnly folder As New ProgramFolder

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Tests show forms without closing them. ToList copies OpenForms first, because disposing
        ' a form takes it out of that collection during the loop.
        Application.OpenForms.Cast(Of Form)().ToList().ForEach(Sub(f) f.Dispose())
    End Sub

    ''' <summary>
    ''' This is the DataTable that tracuu_Load bound, or bound again after a dialog.
    ''' </summary>
    Private Shared Function Rows(list As tracuu) As DataRowCollection
        Return CType(list.DataGridView1.DataSource, DataTable).Rows
    End Function

    ' Double-clicks a row of tracuu's grid while answer fills the nhap that it opens.
    Private Shared Sub DoubleClick(list As tracuu, row As Integer, answer As Action(Of nhap))
        ' OnCellDoubleClick is protected, so it is called through reflection. Column 1 is
        ' arbitrary, since the handler looks only at the row.
        Dim onCellDoubleClick = GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ProgramFolder.Answering(Sub() onCellDoubleClick.Invoke(list.DataGridView1, {New DataGridViewCellEventArgs(1, row)}),
                                Sub(dialog, text) answer(CType(dialog, nhap)))
    End Sub

    <Fact>
    Public Sub Khaithac_ListsHdata()
        Dim listed As DataRowCollection = Nothing
        Using form As New khaithac
            form.Show()
            ProgramFolder.Answering(Sub() form.Bkhaithac.PerformClick(),
                                    Sub(dialog, text)
                                        ' The rows are read while the list is still open, before
                                        ' the answer closes it.
                                        listed = Rows(CType(dialog, tracuu))
                                        dialog.Close()
                                    End Sub)
        End Using

        Assert.Equal(2, listed.Count)
        Assert.Equal(10.0, listed(0)("c01"))
    End Sub

    <Fact>
    Public Sub ARecord_ShowsItsValuesUnderTheirNamesAndSavesThem()
        ' tracuu_Load reads the table named by _bang, and ProgramFolder does not set it.
        _bang = "hdata"
        Dim list As New tracuu
        list.Show()
        Dim shown As New List(Of String)

        DoubleClick(list, 0, Sub(form)
                                 shown.AddRange({form.Label1.Text, form.TextBox1.Text, form.Label3.Text, form.TextBox3.Text})
                                 shown.Add(form.Label4.Visible.ToString())
                                 form.TextBox1.Text = "11"
                                 form.TextBox2.Text = ""
                                 form.exitnow.PerformClick()
                             End Sub)

        ' Label4 and any box beside it are not visible, because the record has only three value
        ' columns.
        Assert.Equal({"c01", "10", "c03", "30", "False"}, shown)
        ' TextBox2 was emptied, so c02 is saved as null; null joins as nothing, which gives
        ' "1|11||30".
        Assert.Equal("1|11||30", String.Join("|", folder.Query("data.mdb", "select * from hdata where id = 1").Rows(0).ItemArray))
        ' The grid shows the saved value because the handler calls tracuu_Load again after nhap
        ' closes.
        Assert.Equal(11.0, Rows(list)(0)("c01"))
    End Sub

    <Fact>
    Public Sub TheBlankRow_GivesAnEmptyFormThatSavesANewRecord()
        _bang = "hdata"
        Dim list As New tracuu
        list.Show()
        Dim shown = ""

        ' The first click of a double-click makes the blank row current.
        list.DataGridView1.CurrentCell = list.DataGridView1.Rows(2).Cells(1)
        DoubleClick(list, 2, Sub(form)
                                 shown = form.TextBox1.Text + form.TextBox2.Text + form.TextBox3.Text
                                 form.TextBox1.Text = "7"
                                 form.TextBox2.Text = "8"
                                 form.exitnow.PerformClick()
                             End Sub)

        Assert.Equal("", shown)
        ' The new record gets id 3, after the two existing ones. The untouched TextBox3 leaves c03
        ' null.
        Assert.Equal("3|7|8|", String.Join("|", folder.Query("data.mdb", "select * from hdata where id = 3").Rows(0).ItemArray))
        Assert.Equal(3, Rows(list).Count)
        ' The grid has three records plus the blank row, so the cancelled pending row left no
        ' extra row behind.
        Assert.Equal(3, list.DataGridView1.Rows.Count - 1)
    End Sub
End Class
