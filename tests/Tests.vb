' Tests of CYNEREN's jobs, done through its windows as a user does them, against the SQL Server stand-in on a
' fresh database (./run.sh test). Each Public Sub named Test… is one test; Main runs them all on this thread,
' the one of the windows, and ends with the line "N passed, N failed".
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CYNEREN

Module Tests
    Private ReadOnly Forms As CYNEREN.My.MyProject.MyForms = CYNEREN.My.MyProject.Forms

    <STAThread>
    Function Main() As Integer
        Forms.CYNEREN.Show()
        Dim passed = 0, failed = 0
        For Each test In GetType(Tests).GetMethods().Where(Function(m) m.Name.StartsWith("Test"))
            Run("DELETE FROM 人員名單")
            Run("DELETE FROM 考勤資料")
            Try
                test.Invoke(Nothing, Nothing)
                passed += 1
                Console.WriteLine("PASS " & test.Name)
            Catch ex As TargetInvocationException
                failed += 1
                Console.WriteLine("FAIL " & test.Name & ": " & ex.InnerException.ToString())
            End Try
            For Each form In Forms.CYNEREN.MdiChildren
                form.Close()
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function

    ' ---- 人員名單入錄 ----

    Public Sub TestListOnOpeningIsInDataIDOrderNumberedFrom1()
        AddPeople()
        Check(Grid(OpenList()), "PN00000001|1|张三|直接人工A|针A|养老|2023/12/01;PN00000002|2|李四|直接人工B|裁断|工伤|2024/03/05;" &
              "PN00000003|3|王五|管理人員A|办公室||")
    End Sub

    Public Sub TestSearchMatchesAnyOfFourFieldsAndTheNextReloadListsAll()
        AddPeople()
        Dim list = OpenList()
        Check(Answering(AddressOf list.Button5.PerformClick, "人工"), "請輸入要查詢的關鍵字")
        Check(Grid(list), "PN00000001|1|张三|直接人工A|针A|养老|2023/12/01;PN00000002|2|李四|直接人工B|裁断|工伤|2024/03/05")
        Answering(AddressOf list.Button5.PerformClick, "裁断")
        Check(Grid(list), "PN00000002|1|李四|直接人工B|裁断|工伤|2024/03/05")
        ClickRow(list, 0)
        Answering(AddressOf list.Button2.PerformClick)
        Check(list.DataGridView1.Rows.Count, 3)
    End Sub

    Public Sub TestClickingARowFillsTheFields()
        AddPeople()
        Dim list = OpenList()
        ClickRow(list, 1)
        Check(String.Join("|", list.TextBox1.Text, list.TextBox2.Text, list.TextBox3.Text, list.ComboBox3.Text, list.ComboBox1.Text,
                          list.ComboBox2.Text, list.DateTimePicker1.Value.ToString("yyyy/MM/dd")), "PN00000002|2|李四|直接人工B|裁断|工伤|2024/03/05")
    End Sub

    Public Sub TestAddingToAnEmptyTableGivesPN00000001AndStoresTheRow()
        Dim list = OpenList()
        list.Button4.PerformClick()
        Check(list.TextBox1.Text & "|" & list.TextBox2.Text, "PN00000001|1")
        list.TextBox3.Text = "赵六"
        list.ComboBox3.SelectedItem = "直接人工A"
        list.ComboBox1.SelectedItem = "仓库"
        list.ComboBox2.SelectedItem = "养老"
        list.DateTimePicker1.Value = New Date(2024, 5, 6)
        Check(Answering(AddressOf list.Button1.PerformClick), "新增完成")
        Check(Table(), "PN00000001|1|赵六|直接人工A|仓库|养老|2024/05/06")
        Check(Grid(list), "PN00000001|1|赵六|直接人工A|仓库|养老|2024/05/06")
    End Sub

    Public Sub TestAddingNumbersOnFromTheHighestDataIDAndRenumbersEveryRow()
        AddPeople()
        Run("UPDATE 人員名單 SET 資料流水號 = @p0 WHERE 資料流水號 = @p1", "PN00000042", "PN00000002")
        Dim list = OpenList()
        list.Button4.PerformClick()
        Check(list.TextBox1.Text & "|" & list.TextBox2.Text, "PN00000043|4")
        list.TextBox3.Text = "赵六"
        Answering(AddressOf list.Button1.PerformClick)
        Check(Table("資料流水號, 序號"), "PN00000001|1;PN00000003|2;PN00000042|3;PN00000043|4")
    End Sub

    Public Sub TestAddingWith未買StoresNoInsuranceAndNoDate()
        Dim list = OpenList()
        list.Button4.PerformClick()
        list.TextBox3.Text = "赵六"
        list.ComboBox2.SelectedItem = "养老"
        list.CheckBox1.Checked = True
        Answering(AddressOf list.Button1.PerformClick)
        Check(Table("險種, 購買日期"), "|")
    End Sub

    Public Sub TestEditingUpdatesTheSelectedRow()
        AddPeople()
        Dim list = OpenList()
        ClickRow(list, 0)
        list.TextBox3.Text = "张三丰"
        list.ComboBox1.SelectedItem = "仓库"
        Check(Answering(AddressOf list.Button2.PerformClick), "修改完成")
        Check(Table("姓名, 部門", "資料流水號 = 'PN00000001'"), "张三丰|仓库")
        Check(list.DataGridView1.Rows(0).Cells("姓名").Value, "张三丰")
    End Sub

    Public Sub TestEditingWithAnEmptyRequiredFieldChangesNothing()
        AddPeople()
        Dim list = OpenList()
        Dim before = Table()
        Check(Answering(AddressOf list.Button2.PerformClick), "輸入資料不齊全")
        ClickRow(list, 0)
        list.TextBox3.Text = ""
        Check(Answering(AddressOf list.Button2.PerformClick), "輸入資料不齊全")
        Check(Table(), before)
    End Sub

    Public Sub TestDeletingAsksThenDeletesTheSelectedRow()
        AddPeople()
        Dim list = OpenList()
        ClickRow(list, 0)
        Check(Answering(AddressOf list.Button3.PerformClick), "確定要刪除該筆資料?;刪除完成")
        Check(Table("資料流水號"), "PN00000002;PN00000003")
        Check(list.DataGridView1.Rows.Count & "|" & list.TextBox1.Text, "2|")
    End Sub

    Public Sub TestDeletingWithNothingSelectedSaysSoAndKeepsTheRows()
        AddPeople()
        Dim list = OpenList()
        Check(Answering(AddressOf list.Button3.PerformClick), "沒有選取要刪除的資料")
        Check(Table("資料流水號"), "PN00000001;PN00000002;PN00000003")
    End Sub

    ' ---- 導出成EXCEL ----

    Public Sub TestExportWritesTheAttendanceSheet()
        AddAttendance()
        File.Delete("excel-workbook.txt")
        Forms.CYNEREN.導出成EXCELToolStripMenuItem.PerformClick()
        Dim export = Forms.導出成EXCEL
        Check(Answering(AddressOf export.Button11.PerformClick), "列印完成")
        Check(export.IsDisposed, True)
        Dim lines = File.ReadAllLines("excel-workbook.txt")
        Check(String.Join(";", lines.Where(Function(l) l.StartsWith("["))), "[考勤資料]")
        Dim rows = Function(n As Integer) String.Join(";", lines.Where(Function(l) Text.RegularExpressions.Regex.IsMatch(l, "^[A-O]" & n & vbTab)))
        Check(rows(4), "A4" & vbTab & "1;B4" & vbTab & "李四;C4" & vbTab & "2024/03/01;D4" & vbTab & "五;E4" & vbTab & "08:00;F4" & vbTab & "12:00;G4" & vbTab & "4;" &
              "J4" & vbTab & "0;M4" & vbTab & "0;N4" & vbTab & "4;O4" & vbTab & "8")
        Check(String.Join(";", rows(5).Split(";"c).Take(2)), "A5" & vbTab & "2;B5" & vbTab & "张三")
        Check(rows(6), "B6" & vbTab & "2条记录;G6" & vbTab & "=SUM(G4:G5);J6" & vbTab & "=SUM(J4:J5);M6" & vbTab & "=SUM(M4:M5);" &
              "N6" & vbTab & "=SUM(N4:N5);O6" & vbTab & "=SUM(O4:O5)")
        Check(String.Join(";", lines.Where(Function(l) l.StartsWith("merged")).Select(Function(l) l.Substring(7))), "A2:B2;C2:D2;E2:G2;H2:J2;K2:M2;N2:O2;A1:O1")
        ' With no attendance, the totals row comes right under the headings.
        Run("DELETE FROM 考勤資料")
        Forms.CYNEREN.導出成EXCELToolStripMenuItem.PerformClick()
        Check(Answering(AddressOf Forms.導出成EXCEL.Button11.PerformClick), "列印完成")
        Check(File.ReadAllLines("excel-workbook.txt").First(Function(l) l.StartsWith("B4")), "B4" & vbTab & "0条记录")
    End Sub

    Public Sub TestCancellingTheExportClosesWithNoWorkbook()
        AddAttendance()
        File.Delete("excel-workbook.txt")
        Forms.CYNEREN.導出成EXCELToolStripMenuItem.PerformClick()
        Dim export = Forms.導出成EXCEL
        export.Button1.PerformClick()
        Check(export.IsDisposed & "|" & 共用變數.列印用SQL & "|" & File.Exists("excel-workbook.txt"), "True||False")
    End Sub

    ' ---- helpers ----

    Private Sub AddPeople()
        For Each person In {({"PN00000002", "5", "李四", "直接人工B", "裁断", "工伤", "2024/03/05"}),
                            ({"PN00000001", "9", "张三", "直接人工A", "针A", "养老", "2023/12/01"}),
                            ({"PN00000003", "1", "王五", "管理人員A", "办公室", "", ""})}
            Run("INSERT INTO 人員名單 VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", person)
        Next
    End Sub

    ' Two days of attendance, the later one first.
    Private Sub AddAttendance()
        For Each day In {({"张三", "2024/03/02", "六", "08:00", "12:00", "4", "13:00", "17:30", "4.5", "", "", "0", "8.5", "8"}),
                         ({"李四", "2024/03/01", "五", "08:00", "12:00", "4", "", "", "0", "", "", "0", "4", "8"})}
            Run("INSERT INTO 考勤資料 VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13)", day)
        Next
    End Sub

    Private Function OpenList() As 人員名單入錄
        Forms.CYNEREN.人員名單入錄ToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return Forms.人員名單入錄
    End Function

    ' What a click on a row's cell does.
    Private Sub ClickRow(list As 人員名單入錄, row As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(list.DataGridView1, {New DataGridViewCellEventArgs(0, row)})
    End Sub

    ' Does what a user does, answering each dialog that it opens: types the text, if any, and presses OK. Gives
    ' back the dialogs' messages.
    Private Function Answering(action As Action, Optional typed As String = "") As String
        Dim messages As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToList()
                        ' Mono's message box draws its text itself; an input box shows it in a label.
                        Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        messages.Add(If(text Is Nothing, dialog.Controls.OfType(Of Label).First().Text, CStr(text.GetValue(dialog))))
                        For Each box In dialog.Controls.OfType(Of TextBox)
                            box.Text = typed
                        Next
                        dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return String.Join(";", messages)
    End Function

    Private Sub Run(sql As String, ParamArray values As String())
        Using conn As New SqlConnection(ConString), cmd As New SqlCommand(sql, conn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            conn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' The rows of 人員名單 in DataID order, their fields joined by "|" and the rows by ";".
    Private Function Table(Optional columns As String = "*", Optional where As String = "1 = 1") As String
        Dim rows As New DataTable
        Using adapter As New SqlDataAdapter("SELECT " & columns & " FROM 人員名單 WHERE " & where & " ORDER BY 資料流水號", ConString)
            adapter.Fill(rows)
        End Using
        Return String.Join(";", rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Function

    Private Function Grid(list As 人員名單入錄) As String
        Return String.Join(";", list.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))))
    End Function

    Private Sub Check(actual As Object, expected As Object)
        If CStr(actual) <> CStr(expected) Then Throw New Exception("expected «" & CStr(expected) & "», got «" & CStr(actual) & "»")
    End Sub
End Module
