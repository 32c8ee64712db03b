''' <summary>
''' The main window: the MDI container of 人員名單入錄, with a menu that opens each form.
''' </summary>
Public Class CYNEREN

    Private Sub 人員名單入錄ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 人員名單入錄ToolStripMenuItem.Click
        ' Set before Show as well as in its Load: under Mono a form that becomes an MDI child only in its Load
        ' keeps a window of its own, and closing the form then ends the program.
        人員名單入錄.MdiParent = Me
        人員名單入錄.Show()
    End Sub

    Private Sub 導出成EXCELToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 導出成EXCELToolStripMenuItem.Click
        ' 導出成EXCEL reads these columns by name.
        列印用SQL = "SELECT 員工名稱, 出勤日期, 星期, 第1班上班, 第1班下班, 第1班合計, 第2班上班, 第2班下班, 第2班合計, " _
            & "第3班上班, 第3班下班, 第3班合計, 上班時長, 應上班 FROM 考勤資料 ORDER BY 出勤日期, 員工名稱"
        導出成EXCEL.Show()
    End Sub
End Class
