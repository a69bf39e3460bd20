Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class nhap
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' nhap_Load and exitnow_Click find these pairs by building names such as "Label" &amp; 3 and
    ''' "TextBox" &amp; 3. Each of Label1..Label101 and TextBox1..TextBox101 must therefore be in
    ''' the form's Controls under exactly that Name, and renaming one breaks the lookup.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox86 As System.Windows.Forms.TextBox
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents TextBox87 As System.Windows.Forms.TextBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents TextBox88 As System.Windows.Forms.TextBox
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents TextBox89 As System.Windows.Forms.TextBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents TextBox90 As System.Windows.Forms.TextBox
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents TextBox91 As System.Windows.Forms.TextBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents TextBox92 As System.Windows.Forms.TextBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents TextBox93 As System.Windows.Forms.TextBox
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents TextBox94 As System.Windows.Forms.TextBox
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents TextBox95 As System.Windows.Forms.TextBox
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents TextBox96 As System.Windows.Forms.TextBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents TextBox97 As System.Windows.Forms.TextBox
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents TextBox98 As System.Windows.Forms.TextBox
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents TextBox99 As System.Windows.Forms.TextBox
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents TextBox100 As System.Windows.Forms.TextBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents TextBox101 As System.Windows.Forms.TextBox
    Friend WithEvents Label101 As System.Windows.Forms.Label
    ''' <summary>
    ''' Clicking this button is the only path in this class that writes to the database; it saves
    ''' and then closes the form.
    ''' </summary>
    Friend WithEvents exitnow As System.Windows.Forms.Button
    ''' <summary>
    ''' nhap_Load reads this box's text once as the id to fetch, so it must hold the id before the
    ''' form loads. exitnow_Click reads it again as the final where-id parameter of an update.
    ''' </summary>
    Friend WithEvents Tid As System.Windows.Forms.TextBox

    ''' <summary>
    ''' ds keeps the one table that nhap_Load fills and exitnow_Click reuses for its column list, so
    ''' both see the same column order. CurrentRow is the row index nhap_Load reads; this code
    ''' leaves it at its default of 0, so the first matching row is shown. bgmoi is True when no row
    ''' matched and chooses insert over update.
    ''' </summary>
    Dim ds As New DataSet, CurrentRow As Integer, sql As String, bgmoi As Boolean = False
    ''' <summary>
    ''' con is shared by both handlers and gets its connection string only in nhap_Load, so
    ''' exitnow_Click depends on the load having run. slbg holds the number of rows the load found.
    ''' </summary>
    Dim cmd As OleDbCommand, con As New OleDbConnection, slbg As Integer = 0

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Loads the record of _bang whose id is Tid's text; there is none for a new record. Each
    ''' column but id, in order, gets a pair: Label1 shows the first column's name and TextBox1 its
    ''' value, Label2 and TextBox2 the second's, and so on. The pairs past the last column are hidden.
    ''' </summary>
    Private Sub nhap_Load(sender As Object, e As EventArgs) Handles Me.Load
        con.ConnectionString = _fdata
        sql = "select * from " + _bang + " where id = ?"
        ' The adapter opens and closes con itself when con is closed, so no explicit Open is
        ' needed here, unlike in exitnow_Click.
        Dim da As New OleDbDataAdapter(sql, con)
        ' OLE DB binds ? placeholders by position, not by name, so the "?" name is only a label.
        da.SelectCommand.Parameters.AddWithValue("?", Tid.Text)
        ' Fill builds the table's columns from the query even when no row matches, which is why a
        ' new record still gets its labels from the column names.
        da.Fill(ds)
        da.Dispose()
        slbg = ds.Tables(0).Rows.Count
        ' Any nonzero row count is treated as an existing record; zero rows means a new one.
        bgmoi = (slbg = 0)

        Dim socot As Integer = 0
        For Each cot As DataColumn In ds.Tables(0).Columns
            ' The id column is skipped here and in exitnow_Click in the same way, so the Nth
            ' non-id column always pairs with LabelN and TextBoxN.
            If cot.ColumnName <> "id" Then
                socot += 1
                ' Looking up a control by a name it doesn't find returns Nothing, so more than 101
                ' non-id columns would fail on Label102.
                Controls("Label" & socot).Text = cot.ColumnName
                ' For a new record the boxes keep whatever text they already had. Convert.ToString
                ' turns a DBNull field into an empty string.
                If Not bgmoi Then Controls("TextBox" & socot).Text = Convert.ToString(ds.Tables(0).Rows(CurrentRow)(cot))
            End If
        Next
        ' Example: with columns id, ten, tuoi, socot ends at 2, so pairs 3 through 101 are hidden;
        ' with 101 non-id columns this loop does not run.
        For i = socot + 1 To 101
            Controls("Label" & i).Visible = False
            Controls("TextBox" & i).Visible = False
        Next
    End Sub

    ''' <summary>
    ''' Saves the boxes into _bang: into the record whose id is Tid, or into a new record when
    ''' bgmoi. An empty box is saved as no value. Then the form closes.
    ''' </summary>
    Private Sub exitnow_Click(sender As Object, e As EventArgs) Handles exitnow.Click
        ' Holds the bracketed non-id column names in the table's column order, which is also the
        ' order the parameters are added below.
        Dim cot As New List(Of String)
        For Each c As DataColumn In ds.Tables(0).Columns
            If c.ColumnName <> "id" Then cot.Add("[" + c.ColumnName + "]")
        Next
        If bgmoi Then
            ' Example: for columns id, ten, tuoi this builds "insert into T ([ten], [tuoi]) values
            ' (?, ?)", where T is the text of _bang.
            sql = "insert into " + _bang + " (" + String.Join(", ", cot) + ") values (" + String.Join(", ", cot.Select(Function(c) "?")) + ")"
        Else
            ' Joining with " = ?, " puts a placeholder after every column but the last, and the
            ' tail supplies the last one. For [ten] and [tuoi] this gives "update T set [ten] = ?,
            ' [tuoi] = ? where id = ?".
            sql = "update " + _bang + " set " + String.Join(" = ?, ", cot) + " = ? where id = ?"
        End If
        cmd = New OleDbCommand(sql, con)
        ' TextBox i holds the value for the i-th name in cot, matching the pairing nhap_Load set
        ' up. The parameters must be added in this same order because they bind by position.
        For i = 1 To cot.Count
            Dim giatri As String = Controls("TextBox" & i).Text
            ' CObj gives both branches of If the type Object, so DBNull and the string can share
            ' one result type.
            cmd.Parameters.AddWithValue("?", If(giatri = "", DBNull.Value, CObj(giatri)))
        Next
        ' This is added last because the where-id placeholder is the last ? in the update text; an
        ' insert has no such placeholder.
        If Not bgmoi Then cmd.Parameters.AddWithValue("?", Tid.Text)
        ' ExecuteNonQuery needs an open connection, so this handler opens con itself and closes it
        ' once the command is done.
        con.Open()
        cmd.ExecuteNonQuery()
        con.Close()
        cmd.Dispose()
        ' The form closes only after ExecuteNonQuery returns; if the command throws, the lines
        ' from here on do not run and the form stays open.
        Me.Close()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Form's Dispose runs even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
