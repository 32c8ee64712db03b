' Maintains the 人員名單 table through one form: it lists and searches people in DataGridView1, adds,
' edits and deletes rows, and keeps the 序號 column numbered 1..n. All database work shares one
' SqlConnection, SqlCommand, adapter and DataSet, and SQL1, PA and ConString are used as shared
' state. Each step opens the connection only when it is closed and closes it again afterwards.
' After an add or delete, the list is reloaded and renumbered, and 清單存檔 then writes the new 序號
' values back so the stored numbers match the grid.
Imports System.Data.SqlClient

Public Class 人員名單入錄
    Dim conn As New SqlConnection
    Dim da As New SqlDataAdapter
    Dim cmd As New SqlCommand
    Dim ds As New DataSet
    Dim dr As SqlDataReader
    Dim STR1, DTP As String


#Region "副程式"

    ''' <summary>
    ''' Rebuilds the grid from the database. When PA is non-empty, it keeps only rows whose name,
    ''' category, department or insurance type contains PA. It ends by calling Set_grid, so 序號 is
    ''' always renumbered in DataID order.
    ''' </summary>
    Private Sub Set_人員清單() '顯示全部
        DataGridView1.DataSource = Nothing
        ' Clearing the shared DataSet first stops Fill from adding the new rows onto the previous
        ' result.
        ds.Clear()

        DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        DataGridView1.ColumnHeadersHeight = 25          '設定標題列高度為25

        DataGridView1.AllowUserToAddRows = False        '設定最後一行不顯示新列

        '--------------------------------------------------
        If conn.State = ConnectionState.Closed Then
            conn.ConnectionString = ConString       '設定SQL連結字串
            conn.Open()                                         '開啟SQL連結
        End If

        cmd.Parameters.Clear()
        If PA = "" Then
            SQL1 = "SELECT 資料流水號 AS DataID, 序號, 姓名, 類別, 部門, 險種, 購買日期 FROM 人員名單 ORDER BY DataID"
        Else
            SQL1 = "SELECT 資料流水號 AS DataID, 序號, 姓名, 類別, 部門, 險種, 購買日期 FROM 人員名單 WHERE 姓名 LIKE @PA OR 類別 LIKE @PA OR 部門 LIKE @PA OR 險種 LIKE @PA ORDER BY DataID"
            ' Wrapping PA in % makes LIKE a contains match. For example, PA "業務" becomes "%業務%".
            cmd.Parameters.AddWithValue("@PA", "%" & PA & "%")
        End If

        cmd.Connection = conn                       '設定SQL命令連線
        cmd.CommandText = SQL1
        da.SelectCommand = cmd
        da.Fill(ds)                                             'SQL查詢結果儲存到DS

        DataGridView1.DataSource = ds.Tables(0)
        conn.Close()
        Set_grid()

    End Sub

    ''' <summary>
    ''' Widths are set by column position, so they assume the seven-column order of the SELECT in
    ''' Set_人員清單.
    ''' </summary>
    Private Sub Set_grid()   '設定欄寬       
        DataGridView1.Columns(0).Width = 120
        DataGridView1.Columns(1).Width = 70
        DataGridView1.Columns(2).Width = 80
        DataGridView1.Columns(3).Width = 90
        DataGridView1.Columns(4).Width = 90
        DataGridView1.Columns(5).Width = 90
        DataGridView1.Columns(6).Width = 90

        '---------------設定序號----------------------
        Dim I As Integer
        ' Overwrites 序號 in the grid only, as row index + 1. The database keeps its old values
        ' until 清單存檔 runs.
        For I = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(I).Cells(1).Value = I + 1
        Next
    End Sub

    ''' <summary>
    ''' Stores each grid row's displayed 序號 against its 資料流水號, one UPDATE per row. It sets no
    ''' cmd.Connection of its own, so it relies on Set_人員清單 having set it, which both callers do
    ''' just before.
    ''' </summary>
    Private Sub 清單存檔() 'After 新增完、修改完()

        For I As Integer = 0 To DataGridView1.Rows.Count - 1
            If conn.State = ConnectionState.Closed Then
                conn.ConnectionString = ConString       '設定SQL連結字串
                conn.Open()                                         '開啟SQL連結
            End If
            SQL1 = "UPDATE 人員名單 SET 序號 = @序號 WHERE (資料流水號 = @資料流水號)"

            cmd.CommandText = SQL1
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@序號", DataGridView1.Item(1, I).Value.ToString)
            cmd.Parameters.AddWithValue("@資料流水號", DataGridView1.Item(0, I).Value.ToString)
            cmd.ExecuteNonQuery()
            conn.Close()
        Next

    End Sub

    Private Sub Set_日期格式轉換()
        ' DTP holds the picker date as text in the form yyyy/MM/dd. This string is what gets
        ' stored in 購買日期.
        DTP = Format(Me.DateTimePicker1.Value, "yyyy/MM/dd")

    End Sub

#End Region

#Region "按鈕設定"
    Private Sub 人員名單入錄_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.MdiParent = My.Forms.CYNEREN
        Me.AutoScroll = True

        ' The ID and 序號 boxes cannot be edited, because Button4 generates both values. Button1
        ' (add) stays disabled until Button4 has prepared a new ID.
        TextBox1.Enabled = False
        TextBox2.Enabled = False
        Button1.Enabled = False
        Button4.Enabled = True

        Set_人員清單()

    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' A click on the column header gives RowIndex -1, and that has no data row to copy.
        If e.RowIndex < 0 Then Exit Sub
        TextBox1.Text = DataGridView1.Rows(e.RowIndex).Cells("DataID").Value.ToString
        TextBox2.Text = CStr(DataGridView1.Rows(e.RowIndex).Cells("序號").Value)
        TextBox3.Text = CStr(DataGridView1.Rows(e.RowIndex).Cells("姓名").Value)
        ComboBox3.Text = CStr(DataGridView1.Rows(e.RowIndex).Cells("類別").Value)
        ComboBox1.Text = CStr(DataGridView1.Rows(e.RowIndex).Cells("部門").Value)
        ComboBox2.Text = CStr(DataGridView1.Rows(e.RowIndex).Cells("險種").Value)
        DateTimePicker1.Text = CStr(DataGridView1.Rows(e.RowIndex).Cells("購買日期").Value)


    End Sub

    ''' <summary>
    ''' Prepares a new record. It clears the ID, 序號 and name boxes, builds the next 資料流水號, and sets
    ''' 序號 to one past the current grid row count. It also swaps which of Button4 and Button1 is
    ''' enabled, so the add can only follow this step.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim TEMP As Integer
        TextBox1.Text = "" '清除資料流水
        TextBox2.Text = "" '清除序號
        TextBox3.Text = "" '清除姓名

        Button4.Enabled = False
        Button1.Enabled = True

        '---------------------------取得最新流水號碼------------------------
        If conn.State = ConnectionState.Closed Then
            conn.ConnectionString = ConString       '設定SQL連結字串
            conn.Open()  '開啟SQL連結
        End If

        ' Because IDs are padded to a fixed width, sorting the text in descending order returns
        ' the largest number first.
        SQL1 = "SELECT TOP (1) 資料流水號 FROM 人員名單 ORDER BY 資料流水號 DESC"
        cmd.Connection = conn
        cmd.CommandText = SQL1
        cmd.Parameters.Clear()
        dr = cmd.ExecuteReader
        If dr.Read Then
            STR1 = dr("資料流水號").ToString
        Else
            STR1 = ""
        End If
        conn.Close()

        If STR1 = "" Then
            TEMP = 1
        Else
            ' Reads the last 8 characters as the numeric part. For example, "PN00000042" gives 42,
            ' so TEMP is 43. An empty table starts at 1.
            TEMP = CInt(Microsoft.VisualBasic.Right(STR1, 8)) + 1
        End If

        ' Pads TEMP to 8 digits after "PN". For example, 43 becomes "PN00000043". Values of
        ' 100000000 or more are appended with no padding.
        If TEMP < 10 Then
            STR1 = "PN0000000" & TEMP
        ElseIf TEMP > 9 And TEMP < 100 Then
            STR1 = "PN000000" & TEMP
        ElseIf TEMP > 99 And TEMP < 1000 Then
            STR1 = "PN00000" & TEMP
        ElseIf TEMP > 999 And TEMP < 10000 Then
            STR1 = "PN0000" & TEMP
        ElseIf TEMP > 9999 And TEMP < 100000 Then
            STR1 = "PN000" & TEMP
        ElseIf TEMP > 99999 And TEMP < 1000000 Then
            STR1 = "PN00" & TEMP
        ElseIf TEMP > 999999 And TEMP < 10000000 Then
            STR1 = "PN0" & TEMP
        ElseIf TEMP > 9999999 Then
            STR1 = "PN" & TEMP
        End If
        TextBox1.Text = STR1
        TextBox2.Text = DataGridView1.Rows.Count + 1


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '---------------------------------------新增資料--------------------------
        Call Set_日期格式轉換()
        ' When CheckBox1 is checked, both the insurance type and the purchase date are stored as
        ' empty strings.
        If CheckBox1.Checked = True Then
            ComboBox2.Text = ""
            DTP = ""
        End If
        If conn.State = ConnectionState.Closed Then

            conn.ConnectionString = ConString
            conn.Open()                                        'SQL連結開啟
        End If

        SQL1 = "INSERT INTO 人員名單 ( 資料流水號, 序號, 姓名, 類別, 部門, 險種, 購買日期) " _
            & "VALUES (@資料流水號, @序號, @姓名, @類別, @部門, @險種, @購買日期)"

        cmd.Connection = conn
        cmd.CommandText = SQL1
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@資料流水號", TextBox1.Text)
        cmd.Parameters.AddWithValue("@序號", TextBox2.Text)
        cmd.Parameters.AddWithValue("@姓名", TextBox3.Text)
        cmd.Parameters.AddWithValue("@類別", ComboBox3.Text)
        cmd.Parameters.AddWithValue("@部門", ComboBox1.Text)
        cmd.Parameters.AddWithValue("@險種", ComboBox2.Text)
        cmd.Parameters.AddWithValue("@購買日期", DTP)
        cmd.ExecuteNonQuery()
        conn.Close()

        ' The reload renumbers the grid, and 清單存檔 then saves those numbers. The typed 序號 is
        ' therefore replaced by the row's position in DataID order.
        Set_人員清單()
        Set_grid()
        Call 清單存檔()
        Button1.Enabled = False
        Button4.Enabled = True
        MsgBox("新增完成")
    End Sub


    ''' <summary>
    ''' Updates every field except 序號, matching the row by the 資料流水號 in TextBox1. It requires the
    ''' ID, 序號 and name boxes to be filled.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        '-----------------------------修改資料------------------------------------    
        '檢查是否有輸入資料
        If TextBox1.Text = "" Or TextBox2.Text = "" Or TextBox3.Text = "" Then
            MsgBox("輸入資料不齊全")
            Exit Sub
        End If

        Call Set_日期格式轉換()
        If CheckBox1.Checked = True Then
            ComboBox2.Text = ""
            DTP = ""
        End If

        If conn.State = ConnectionState.Closed Then
            conn.ConnectionString = ConString
            conn.Open()
        End If

        ' This UPDATE sets no cmd.Connection itself. It reuses the one assigned by the form load's
        ' Set_人員清單.
        SQL1 = "UPDATE 人員名單 SET 姓名 = @姓名, 類別 = @類別, 部門 = @部門, 險種 = @險種, 購買日期 = @購買日期 WHERE (資料流水號 = @資料流水號)"

        cmd.CommandText = SQL1
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@姓名", TextBox3.Text)
        cmd.Parameters.AddWithValue("@類別", ComboBox3.Text)
        cmd.Parameters.AddWithValue("@部門", ComboBox1.Text)
        cmd.Parameters.AddWithValue("@險種", ComboBox2.Text)
        cmd.Parameters.AddWithValue("@購買日期", DTP)
        cmd.Parameters.AddWithValue("@資料流水號", TextBox1.Text)
        cmd.ExecuteNonQuery()
        conn.Close()

        Set_人員清單()
        Set_grid()
        MsgBox("修改完成")
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        '-----------------------------刪除資料------------------------------------
        Dim RESULT As MsgBoxResult

        '檢查是否有選取資料
        If TextBox1.Text = "" Then
            MsgBox("沒有選取要刪除的資料")
            Exit Sub
        End If

        '刪除資料
        SQL1 = "DELETE FROM 人員名單 WHERE (資料流水號 = @資料流水號)"
        cmd.CommandText = SQL1
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@資料流水號", TextBox1.Text)
        cmd.Connection = conn

        If conn.State = ConnectionState.Closed Then
            conn.ConnectionString = ConString
            conn.Open()
        End If

        ' The connection is opened before the confirmation, so the cancel branch must close it
        ' again.
        RESULT = MsgBox("確定要刪除該筆資料?", vbOKCancel)
        If RESULT = vbOK Then
            cmd.ExecuteNonQuery()
        Else
            conn.Close()
            Exit Sub
        End If

        conn.Close()

        TextBox1.Text = "" '清除資料流水
        TextBox2.Text = "" '清除序號
        TextBox3.Text = "" '清除姓名

        ' Deleting leaves a gap in 序號. Reloading renumbers the grid 1..n, and 清單存檔 writes those
        ' numbers back.
        Set_人員清單()
        Set_grid()
        Call 清單存檔()
        MsgBox("刪除完成")
    End Sub


    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' An empty answer leaves PA as "", so the full list is shown.
        PA = InputBox("請輸入要查詢的關鍵字")
        Set_人員清單()
        ' PA is reset straight after the search, so later reloads after add, edit or delete show
        ' all rows again.
        PA = ""
    End Sub

#End Region

End Class
