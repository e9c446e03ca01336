' One class, so the tests run one at a time: they share the clipboard, sys.ini and the open forms.
Public Class QuickJoinTests
    Implements IDisposable

    ''' <summary>
    ''' This is the folder of the built program, where get_sys_ini looks for sys.ini, so the start
    ''' test edits the file the form reads.
    ''' </summary>
    Private Shared ReadOnly ExeDir As String = Path.GetDirectoryName(GetType(F_Quick_Join).Assembly.Location)
    ''' <summary>
    ''' The title test expects this version after "Ver." and two spaces, and the access line test
    ''' expects it after "Ver." and one space.
    ''' </summary>
    Private Shared ReadOnly Version As String = GetType(F_Quick_Join).Assembly.GetName().Version.ToString()
    ''' <summary>
    ''' This range has a header and keys 001 to 003, and Range2 shares 002 and 003, so the join has
    ''' four keys.
    ''' </summary>
    Private Const Range1 As String = "id" & vbTab & "name" & vbTab & "qty" & vbCrLf & "001" & vbTab & "apple" & vbTab & "3" & vbCrLf &
        "002" & vbTab & "banana" & vbTab & "5" & vbCrLf & "003" & vbTab & "cherry" & vbTab & "7" & vbCrLf
    ''' <summary>
    ''' Key 004 exists only here, so its joined row has empty No.1 columns.
    ''' </summary>
    Private Const Range2 As String = "id" & vbTab & "price" & vbCrLf & "002" & vbTab & "120" & vbCrLf &
        "003" & vbTab & "300" & vbCrLf & "004" & vbTab & "99" & vbCrLf
    ''' <summary>
    ''' The form is expected to show this note when No.1 or No.2 is clicked after both ranges are
    ''' set.
    ''' </summary>
    Private Shared ReadOnly Restart As String = "再度実行するには、再起動をクリックして、" & Environment.NewLine & "再度No.1をクリックして下さい。"

    Private Shared Function LoadMain() As F_Quick_Join
        Dim f As New F_Quick_Join
        ' Show raises the form's Load, so the title, information screen and access line are in
        ' place before this returns.
        f.Show()
        Return f
    End Function

    Private Shared Sub Click(ByVal button As Button, ByVal clip As String)
        ' The buttons take their range from the clipboard, so the text must be there before the
        ' click.
        Clipboard.SetText(clip)
        button.PerformClick()
    End Sub

    ''' <summary>
    ''' It returns a form with both ranges loaded, which is the state the result button needs.
    ''' </summary>
    Private Shared Function Joined() As F_Quick_Join
        Dim f As F_Quick_Join = LoadMain()
        Click(f.B1, Range1)
        Click(f.B2, Range2)
        Return f
    End Function

    ''' <summary>
    ''' xUnit disposes the class after each test, so every form is closed and the next test's
    ''' OpenForms checks start empty. The list is copied first because closing a form changes
    ''' OpenForms while it is walked.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    <Theory>
    <InlineData("inf_f=True", False)>
    <InlineData("inf_f=False", True)>
    <InlineData(Nothing, True)>
    Public Sub Start_shows_version_and_information_screen_unless_inf_f_is_True(ByVal ini As String, ByVal shown As Boolean)
        Dim sysIni As String = Path.Combine(ExeDir, "sys.ini")
        ' The original text is restored in Finally, and this read throws if sys.ini is absent
        ' before the test.
        Dim saved As String = File.ReadAllText(sysIni)
        Try
            ' Deleting the file covers the case where get_sys_ini returns "", and the screen is
            ' expected as with inf_f=False.
            If ini Is Nothing Then File.Delete(sysIni) Else File.WriteAllText(sysIni, ini & vbCrLf)
            Dim f As F_Quick_Join = LoadMain()
            Assert.Equal("Quick_Join Ver.  " & Version, f.Text)
            Assert.Equal(shown, Application.OpenForms.OfType(Of F_inf)().Any())
        Finally
            File.WriteAllText(sysIni, saved)
        End Try
    End Sub

    <Fact>
    Public Sub H_opens_help_screen_with_its_image()
        LoadMain().B_help.PerformClick()
        Dim help As F_help = Application.OpenForms.OfType(Of F_help)().Single()
        Assert.NotNull(help.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub Start_appends_access_line_only_when_share_folder_exists()
        Const share As String = "/files.example/Exact/sp_tool_open/sp_tool_data"
        Dim aside As String = share & ".aside"
        Dim had As Boolean = Directory.Exists(share)
        ' Moving an existing folder aside means the first start sees no folder and the access file
        ' starts empty.
        If had Then Directory.Move(share, aside)
        Try
            LoadMain().Close()
            Assert.False(Directory.Exists(share))
            Directory.CreateDirectory(share)
            LoadMain().Close()
            Dim lines() As String = File.ReadAllLines(share & "/Exact_access.txt")
            ' One start with the folder present must add exactly one line.
            Assert.Single(lines)
            Assert.Contains(",Exact, Ver. " & Version & ",", lines(0))
        Finally
            If Directory.Exists(share) Then Directory.Delete(share, True)
            If had Then Directory.Move(aside, share)
        End Try
    End Sub

    <Fact>
    Public Sub No1_loads_range_keyed_on_first_column()
        Dim f As F_Quick_Join = LoadMain()
        Click(f.B1, Range1)
        Assert.True(f.ini_f1)
        ' P_Key holds the first column and 1col1, 1col2 hold the rest, so the names count non-key
        ' columns.
        Assert.Equal({"P_Key", "1col1", "1col2"}, f.DataGridView1.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name))
        ' Each cell is stored wrapped in double quotes, so the row is found by its quoted key.
        Assert.Equal({"""002""", """banana""", """5"""}, f.table1.Rows.Find("""002""").ItemArray)
        ' The header is kept as a row, so the count is the header plus three data rows, giving
        ' four.
        Assert.Equal(4, f.DataGridView1.RowCount)
    End Sub

    <Fact>
    Public Sub No2_joins_second_range_columns_and_keys()
        Dim f As F_Quick_Join = Joined()
        Assert.True(f.ini_f2)
        Assert.Equal("2col1", f.DataGridView1.Columns(3).Name)
        ' The keys merge to header, 001, 002, 003 and 004, giving five rows.
        Assert.Equal(5, f.DataGridView1.RowCount)
        ' Row 3 is key 003 and column 3 is 2col1, so the cell holds its price.
        Assert.Equal("""300""", f.DataGridView1(3, 3).Value)
        Assert.Equal("結果取得ボタンをクリックして下さい。", f.L_note.Text)
    End Sub

    <Fact>
    Public Sub Result_button_puts_joined_table_on_clipboard()
        Dim f As F_Quick_Join = Joined()
        f.B_kekka.PerformClick()
        ' Each line starts with a tab for the empty row-header cell. Key 001 ends with an empty
        ' price, and 004 has empty name and qty.
        Dim expected As String = String.Join(vbLf, {
            vbTab & "P_Key" & vbTab & "1col1" & vbTab & "1col2" & vbTab & "2col1",
            vbTab & """id""" & vbTab & """name""" & vbTab & """qty""" & vbTab & """price""",
            vbTab & """001""" & vbTab & """apple""" & vbTab & """3""" & vbTab,
            vbTab & """002""" & vbTab & """banana""" & vbTab & """5""" & vbTab & """120""",
            vbTab & """003""" & vbTab & """cherry""" & vbTab & """7""" & vbTab & """300""",
            vbTab & """004""" & vbTab & vbTab & vbTab & """99"""})
        ' Dropping carriage returns makes the compare independent of CRLF or LF line ends.
        Assert.Equal(expected, Clipboard.GetText().Replace(vbCr, ""))
        Assert.Equal("結果データを貼付可能です", f.L_note.Text)
    End Sub

    <Fact>
    Public Sub Bad_ranges_are_refused_with_a_red_note_and_can_be_given_again()
        Dim f As F_Quick_Join = LoadMain()
        ' An empty first cell in the second row is refused before any column is made.
        Click(f.B1, "001" & vbTab & "a" & vbCrLf & vbTab & "b" & vbCrLf)
        Assert.Equal("エラー！" & Environment.NewLine & "データの先頭列に、データが入っていない行が存在します。", f.L_note.Text)
        Assert.Equal(0, f.table1.Columns.Count)
        Assert.Equal(Drawing.Color.Red, f.L_note.ForeColor)

        f = LoadMain()
        ' A duplicate key leaves ini_f1 False, so No.1 accepts good data on the next click.
        Click(f.B1, "001" & vbTab & "a" & vbCrLf & "001" & vbTab & "b" & vbCrLf)
        Assert.False(f.ini_f1)
        Assert.StartsWith("No.1のデータ先頭列は、同じデータが存在してはいけません。", f.L_note.Text)
        Click(f.B1, Range1)
        Assert.True(f.ini_f1)
        Assert.Equal(4, f.DataGridView1.RowCount)

        f = LoadMain()
        Click(f.B1, Range1)
        ' No.2 refuses duplicates the same way while No.1 stays loaded.
        Click(f.B2, "002" & vbTab & "1" & vbCrLf & "002" & vbTab & "2" & vbCrLf)
        Assert.False(f.ini_f2)
        Assert.StartsWith("No.2のデータ先頭列は、同じデータが存在してはいけません。", f.L_note.Text)
        Assert.Equal(Drawing.Color.Red, f.L_note.ForeColor)
        Click(f.B2, Range2)
        Assert.True(f.ini_f2)
        Assert.Equal(5, f.DataGridView1.RowCount)
    End Sub

    <Fact>
    Public Sub Buttons_out_of_order_only_show_a_note()
        Dim f As F_Quick_Join = LoadMain()
        Clipboard.SetText(Range1)
        ' With nothing loaded, the result button must leave the clipboard as it was.
        f.B_kekka.PerformClick()
        Assert.Equal(Range1, Clipboard.GetText())
        Assert.NotEqual("結果データを貼付可能です", f.L_note.Text)
        Click(f.B2, Range2)
        Assert.Equal("No.1がまだ設定されていません", f.L_note.Text)
        Assert.False(f.ini_f1)

        Click(f.B1, Range1)
        ' The refused second click keeps Range1's three columns rather than Range2's two.
        Click(f.B1, Range2)
        Assert.Equal("No.1は設定済みです", f.L_note.Text)
        Assert.Equal(3, f.table1.Columns.Count)

        Click(f.B2, Range2)
        Click(f.B1, Range1)
        Assert.Equal(Restart, f.L_note.Text)
        ' Clearing the note proves that the No.2 click sets it again itself.
        f.L_note.Text = ""
        Click(f.B2, Range1)
        Assert.Equal(Restart, f.L_note.Text)
        ' table0 still holds its five rows, so the refused click changed no data.
        Assert.Equal(5, f.table0.Rows.Count)
    End Sub
End Class
