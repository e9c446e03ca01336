' Builds one grid from two tab-separated blocks copied from the window whose class is XLMAIN, with
' each block's first field as the row key. B1 sends Ctrl+C to that window and parses the clipboard
' into table1. B2 does the same into table2. The ini_f1 and ini_f2 flags force the order No.1 then
' No.2, and once both are set only a restart clears them. After each load both tables are merged
' into table0, which the grid shows. The result button puts every grid cell, with headers, on the
' clipboard as text.
Imports System.IO
Imports System.Threading
Public Class F_Quick_Join
    Declare Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" () As IntPtr
    Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As IntPtr) As Integer
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpWindowName As String) As IntPtr
    Public awhund_m As Long
    Public table0 As New DataTable
    Public table1 As New DataTable
    Public table2 As New DataTable
    Public ini_f1 As Boolean
    Public ini_f2 As Boolean
    Public excel_cb As String
    Public myHwnd As IntPtr
    ''' <summary>
    ''' Logs the start, looks up the target window and pins the form on top at the screen origin.
    ''' The info form opens unless get_sys_ini("inf_f") returns "True".
    ''' </summary>
    Private Sub F_Quick_Join_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Quick_Join" & " Ver.  " & My.Application.Info.Version.ToString
        access_data_write()
        ' vbNullString passes a null title, so the window is matched by class name alone. myHwnd
        ' is later used by excel_copy and excel_esc.
        myHwnd = FindWindow("XLMAIN", vbNullString)
        Me.TopMost = True
        Me.Location = New Point(0, 0)
        Me.L_note.ForeColor = System.Drawing.Color.Red

        Me.DataGridView1.AllowUserToAddRows = False
        Me.L_note.ForeColor = System.Drawing.Color.Green
        Me.L_note.Text = "★No.１の範囲設定をして下さい。" & Environment.NewLine & "★Excelのセルを範囲指定する★コピーする★No.1ボタンをクリック"
        If (get_sys_ini("inf_f") <> "True") Then
            F_inf.Show()
        End If

    End Sub
    ''' <summary>
    ''' Returns False if cb_chk rejects the clipboard or any step jumps to an error label. The first
    ''' successful call fills table1 and sets ini_f1, and later calls fill table2 and set ini_f2.
    ''' Each clipboard line becomes one row: field 0 goes to P_Key, and field i goes to "1col"&amp;i
    ''' (or "2col"&amp;i). Every value is wrapped in double quotes, so the line
    ''' k1&lt;tab&gt;x&lt;tab&gt;y gives P_Key "k1", 1col1 "x" and 1col2 "y".
    ''' </summary>
    Function cb_get()
        cb_get = True
        If (cb_chk() = False) Then
            cb_get = False
            Exit Function
        End If
        On Error GoTo err1
        Dim sr As StringReader = New StringReader(Clipboard.GetText)
        Dim col As Integer
        Dim cells() As String
        Dim rowT As DataRow
        Dim rowT2 As DataRow
        Dim i As Integer
        If (ini_f1 = False) Then

            'Table1

            ''***********************追加データテーブルの作成

            table1.Reset()
            table1.Columns.Add("P_Key")
            ' The column count comes from the first line only. cb_col_n returns the upper bound,
            ' so three fields give two value columns. A later line with more fields fails on its
            ' column lookup and ends in err1.
            For col = 1 To cb_col_n()
                table1.Columns.Add("1col" & col)
            Next col

            Do While (sr.Peek() > -1)

                rowT = table1.NewRow
                cells = Split(sr.ReadLine(), vbTab)
                rowT("P_Key") = """" & cells(0) & """"

                For i = 1 To UBound(cells)
                    rowT("1col" & i) = """" & cells(i) & """"

                Next i
                table1.Rows.Add(rowT)
            Loop

            sr.Close()
            ' The handler is switched only around the key assignment, so that a duplicate P_Key
            ' shows the No.1 duplicate message instead of the generic error box.
            On Error GoTo err2
            table1.PrimaryKey = New DataColumn() {table1.Columns("P_Key")}
            table1.AcceptChanges()

            On Error GoTo err1
            marge_ex()

            ' The flag is set only after the parse and merge succeed, so a rejected No.1 can be
            ' copied and tried again.
            ini_f1 = True
        Else

            table2.Reset()
            table2.Columns.Add("P_Key")
            For col = 1 To cb_col_n()
                table2.Columns.Add("2col" & col)
            Next col


            Do While (sr.Peek() > -1)

                rowT2 = table2.NewRow
                cells = Split(sr.ReadLine(), vbTab)
                rowT2("P_Key") = """" & cells(0) & """"

                For i = 1 To UBound(cells)
                    rowT2("2col" & i) = """" & cells(i) & """"

                Next i
                table2.Rows.Add(rowT2)
            Loop

            sr.Close()
            ' Same guard as for table1, but it reports duplicate keys in the No.2 data.
            On Error GoTo err3
            table2.PrimaryKey = New DataColumn() {table2.Columns("P_Key")}
            table2.AcceptChanges()

            On Error GoTo err1
            marge_ex()
            excel_esc()
            Me.L_note.ForeColor = System.Drawing.Color.Green
            Me.L_note.Text = "結果取得ボタンをクリックして下さい。"
            ini_f2 = True
        End If
        Exit Function

err1:
        cb_get = False
        On Error Resume Next
        Debug.Print("Error! ")
        MsgBox("Error! ")
        Exit Function

err2:
        cb_get = False
        On Error Resume Next
        Debug.Print("Error! ")
        Me.L_note.ForeColor = System.Drawing.Color.Red
        Me.L_note.Text = "No.1のデータ先頭列は、同じデータが存在してはいけません。" & Environment.NewLine & "修正して下さい。"
        Exit Function

err3:
        cb_get = False
        On Error Resume Next
        Debug.Print("Error! ")
        Me.L_note.ForeColor = System.Drawing.Color.Red

        Me.L_note.Text = "No.2のデータ先頭列は、同じデータが存在してはいけません。" & Environment.NewLine & "修正して下さい。"
        Exit Function

    End Function
    ''' <summary>
    ''' Merges table1 and then table2 into table0 on every call. Clearing DataSource before
    ''' rebinding makes the grid bind again to table0 and its current columns.
    ''' </summary>
    Sub marge_ex()
        table0.Merge(table1)
        table0.Merge(table2)
        Me.DataGridView1.DataSource = Nothing
        Me.DataGridView1.DataSource = table0
    End Sub
    Private Sub B_restart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_restart.Click
        Application.Restart()
    End Sub
    Sub cb_get1()
        Dim sr As StringReader = New StringReader(Clipboard.GetText)
        Dim cells() As String
        Do While (sr.Peek() > -1)
            cells = Split(sr.ReadLine(), vbTab)

            MsgBox(UBound(cells))
        Loop
        sr.Close()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns the upper bound of the tab-split first clipboard line, which is the field count
    ''' minus one.
    ''' </summary>
    Function cb_col_n()
        Dim sr As StringReader = New StringReader(Clipboard.GetText)
        Dim cells() As String
        cells = Split(sr.ReadLine(), vbTab)
        cb_col_n = UBound(cells)
        sr.Close()
    End Function

    ''' <summary>
    ''' Rejects the clipboard at the first line that starts with a tab, meaning its key field is
    ''' empty. It then shows the red message. Empty lines pass the check.
    ''' </summary>
    Function cb_chk()
        Dim ok As Boolean = True
        Dim sr As StringReader = New StringReader(Clipboard.GetText)
        While (sr.Peek() > -1)
            If Strings.Left(sr.ReadLine(), 1) = vbTab Then
                ok = False
                Me.L_note.ForeColor = System.Drawing.Color.Red
                Me.L_note.Text = "エラー！" & Environment.NewLine & "データの先頭列に、データが入っていない行が存在します。"
                Exit While
            End If
        End While
        sr.Close()
        cb_chk = ok
    End Function

    ''' <summary>
    ''' Acts only before both loads. It sends the copy to the target window first, so the clipboard
    ''' holds that window's current selection when cb_get reads it.
    ''' </summary>
    Private Sub B1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B1.Click
        If (ini_f2 = False) Then
            If (ini_f1 = False) Then

                excel_copy()

                If (cb_get() = False) Then Exit Sub
                Me.L_note.ForeColor = System.Drawing.Color.Green
                Me.L_note.Text = "★No.２の範囲設定をして下さい。" & Environment.NewLine & "★★Excelのセルを範囲指定する★コピーする★No.2ボタンをクリック"

            Else
                Me.L_note.ForeColor = System.Drawing.Color.Red
                Me.L_note.Text = "No.1は設定済みです"
            End If
        Else
            Me.L_note.ForeColor = System.Drawing.Color.Green
            Me.L_note.Text = "再度実行するには、再起動をクリックして、" & Environment.NewLine & "再度No.1をクリックして下さい。"
        End If

    End Sub

    ''' <summary>
    ''' Accepted only after No.1 has loaded and before No.2 has loaded.
    ''' </summary>
    Private Sub B2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B2.Click
        If (ini_f2 = False) Then
            If (ini_f1 = False) Then
                Me.L_note.ForeColor = System.Drawing.Color.Red
                Me.L_note.Text = "No.1がまだ設定されていません"
            Else
                excel_copy()
                If (cb_get() = False) Then Exit Sub
            End If
        Else
            Me.L_note.ForeColor = System.Drawing.Color.Red
            Me.L_note.Text = "再度実行するには、再起動をクリックして、" & Environment.NewLine & "再度No.1をクリックして下さい。"
        End If

    End Sub
    ''' <summary>
    ''' Selects every cell so that GetClipboardContent covers the whole grid, with header text
    ''' included. The clipboard is then set again with its plain text and True, so only text stays
    ''' and it remains after the program exits.
    ''' </summary>
    Sub dg_to_cb()
        Dim i As Integer
        Dim j As Integer
        For i = 0 To (Me.DataGridView1.ColumnCount - 1)
            For j = 0 To (Me.DataGridView1.RowCount - 1)
                Me.DataGridView1(i, j).Selected = True
            Next j
        Next i
        Me.DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Clipboard.SetDataObject(Me.DataGridView1.GetClipboardContent)
        Clipboard.SetDataObject(Clipboard.GetText, True)
    End Sub
    Private Sub test()
        Clipboard.SetDataObject(Me.DataGridView1.GetClipboardContent)
    End Sub
    ''' <summary>
    ''' Focuses the target window and sends Esc to it. The 50 ms pauses separate the focus change
    ''' from the keystroke.
    ''' </summary>
    Sub excel_esc()
        Thread.Sleep(50)
        SetForegroundWindow(myHwnd)
        Thread.Sleep(50)
        SendKeys.Send("{ESC}")
        Thread.Sleep(50)

    End Sub
    ''' <summary>
    ''' Focuses the target window, sends Ctrl+C and reads the clipboard text into excel_cb. The
    ''' pauses put time between the focus change, the keystroke and the read.
    ''' </summary>
    Sub excel_copy()
        Thread.Sleep(50)
        SetForegroundWindow(myHwnd)
        Thread.Sleep(50)
        SendKeys.Send("^c")
        Thread.Sleep(50)
        excel_cb = Clipboard.GetText
    End Sub

    ''' <summary>
    ''' Does nothing while the grid has no rows.
    ''' </summary>
    Private Sub B_kekka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_kekka.Click
        If (Me.DataGridView1.RowCount = 0) Then Exit Sub
        dg_to_cb()
        Me.L_note.ForeColor = System.Drawing.Color.Green
        Me.L_note.Text = "結果データを貼付可能です"
    End Sub

    Private Sub B_help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_help.Click
        F_help.Show()
    End Sub
End Class
