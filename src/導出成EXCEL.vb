' Exports attendance rows to a new Excel workbook. On load, the form runs the query text held in
' 列印用SQL over ConString, binds the first result table to a hidden DataGridView, and from then on
' the grid serves only as the row source. Button11 starts Excel through COM, adds and renames a
' sheet, and writes two heading rows. It then copies each grid row into columns A to O from row 4
' down, adds a count and SUM totals row at KI, and calls Set_工作表格式 to lay out the sheet. Finally
' it closes the form with Excel left open.
Imports System.Data.SqlClient

Imports Excel = Microsoft.Office.Interop.Excel

Public Class 導出成EXCEL
    ''' <summary>
    ''' Opened by Set_DGV1載入前設定 only when closed, and closed again by Set_DGV1載入後設定, so the
    ''' connection is held open just for the single query run at load.
    ''' </summary>
    Dim conn As New SqlConnection
    Dim da As New SqlDataAdapter
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' Receives the query result; Set_DGV1載入前設定 clears it first, so filling again does not add rows
    ''' on top of the table bound by an earlier run.
    ''' </summary>
    Dim ds As New DataSet
    Dim ds1 As New DataSet
    Dim ds2 As New DataSet
    Dim ds3 As New DataSet
    Dim dr As SqlDataReader
    Dim N1 As Integer
    Dim N2 As Integer
    Dim xlApp As Excel.Application
    Dim xlBook As Excel.Workbook
    Dim xlSheet As Excel.Worksheet
    Dim 位置1 As String
    ''' <summary>
    ''' Row of the totals line, shared between the export handler and the formatting routine instead
    ''' of being passed as an argument; it starts at 0 and only holds a usable row once
    ''' Button11_Click has set it.
    ''' </summary>
    Dim KI As Integer = 0

    ''' <summary>
    ''' Turning off the new-row placeholder matters because Button11_Click loops to Rows.Count - 1,
    ''' and the placeholder would otherwise be counted as an extra empty row.
    ''' </summary>
    Private Sub Set_DGV1載入前設定()
        DataGridView1.DataSource = Nothing
        ds.Clear()

        'DataGridView1设置
        DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        DataGridView1.ColumnHeadersHeight = 25
        DataGridView1.AllowUserToAddRows = False
        '資料表連線設定
        If conn.State = ConnectionState.Closed Then
            ' ConnectionString can only be assigned while the connection is closed, which is why
            ' the assignment sits inside this check.
            conn.ConnectionString = ConString
            conn.Open()
        End If
    End Sub
    ''' <summary>
    ''' Runs whatever SQL1 holds on the connection opened by Set_DGV1載入前設定 and binds the first
    ''' result table. By default the grid generates its columns from that table, so the grid's
    ''' column names are the query's column names, which Button11_Click looks up by name.
    ''' </summary>
    Private Sub Set_DGV1載入後設定()
        cmd.Connection = conn
        cmd.CommandText = SQL1
        da.SelectCommand = cmd
        da.Fill(ds)
        DataGridView1.DataSource = ds.Tables(0)
        conn.Close()
    End Sub

    ''' <summary>
    ''' SQL1 has to be assigned between the two steps, because the second step reads it to build the
    ''' command.
    ''' </summary>
    Private Sub Set_清單1()
        Set_DGV1載入前設定()
        SQL1 = 列印用SQL
        Set_DGV1載入後設定()

    End Sub

    ''' <summary>
    ''' The grid is hidden because it only holds the rows that Button11_Click copies into Excel.
    ''' </summary>
    Private Sub Set_格式設定()
        DataGridView1.Visible = False
    End Sub
    ''' <summary>
    ''' Without a control box, the buttons are the way to close the form; the data is loaded once
    ''' here, before any export can be started.
    ''' </summary>
    Private Sub 導出成EXCEL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        Me.ControlBox = False

        Set_清單1()
        Set_格式設定()
    End Sub
    ''' <summary>
    ''' Leaves the shared print query empty once this form is closed by this button.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        列印用SQL = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' Worksheets.Add with no arguments inserts the new sheet before the active one, so in a fresh
    ''' workbook it becomes Sheets(1), which the rename check in Button11_Click relies on.
    ''' </summary>
    Private Shared Function 新增工作表(xlBook As Excel.Workbook) As Excel.Worksheet
        Return xlBook.Worksheets.Add()
    End Function

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click

        ' 开启Excel
        xlApp = CreateObject("Excel.Application")
        ' Excel is shown and maximized from the start; it is minimized again once the export is
        ' done.
        xlApp.Visible = True '打开Excel
        xlApp.DisplayAlerts = True
        xlApp.Application.WindowState = Excel.XlWindowState.xlMaximized


        ' 创建工作簿
        xlBook = xlApp.Workbooks.Add()

        xlSheet = 新增工作表(xlBook)

        ' The added sheet gets a default name that depends on Excel's display language, so both
        ' the Chinese and the English default names are tried. This expects the workbook to start
        ' with one sheet, which makes the added sheet carry the second default name.
        If xlApp.Sheets(1).Name = "工作表2" Then
            xlApp.Sheets("工作表2").Select()
            xlApp.Sheets("工作表2").Name = "考勤資料"
        Else
            xlApp.Sheets("sheet2").Select()
            xlApp.Sheets("sheet2").Name = "考勤資料"
        End If

        xlBook.Activate() '将文档设置为最主要的地位
        ' Set_工作表格式 works entirely through Selection, which always refers to the active sheet, so
        ' this sheet must be active before formatting runs.
        xlSheet.Activate() '激活刚创建的处理表。如不使用该命令，将对先前的表操作，表的行列标题按上列输入而未按键前只在编辑栏可见

        '资料初始
        xlSheet.Cells(1, 1) = "东莞楠晋鞋业有限公司考勤"
        ' Each row-2 group label is placed in the first column of its group. Set_工作表格式 later
        ' merges A2:B2, C2:D2, E2:G2, H2:J2, K2:M2 and N2:O2 so the labels span the row-3 headings
        ' below them.
        xlSheet.Cells(2, 1) = "员工资料"
        xlSheet.Cells(2, 3) = "考勤资料"
        xlSheet.Cells(2, 5) = "第(1)班"
        xlSheet.Cells(2, 8) = "第(2)班"
        xlSheet.Cells(2, 11) = "第(3)班"
        xlSheet.Cells(2, 14) = "上班合计"
        xlSheet.Cells(3, 1) = "序号"
        xlSheet.Cells(3, 2) = "员工姓名"
        xlSheet.Cells(3, 3) = "出勤日期"
        xlSheet.Cells(3, 4) = "星期"
        xlSheet.Cells(3, 5) = "上班"
        xlSheet.Cells(3, 6) = "下班"
        xlSheet.Cells(3, 7) = "合计"
        xlSheet.Cells(3, 8) = "上班"
        xlSheet.Cells(3, 9) = "下班"
        xlSheet.Cells(3, 10) = "合计"
        xlSheet.Cells(3, 11) = "上班"
        xlSheet.Cells(3, 12) = "下班"
        xlSheet.Cells(3, 13) = "合计"
        xlSheet.Cells(3, 14) = "上班时长"
        xlSheet.Cells(3, 15) = "应上班"

        ' With no grid rows the totals go on row 4, right under the headings.
        KI = 4
        ' Grid row i goes to sheet row i + 4, with column A holding the 1-based sequence number.
        ' The cells are read by column name, so the query must return columns with exactly these
        ' names.
        For i = 0 To DataGridView1.Rows.Count - 1
            xlSheet.Cells(i + 4, 1) = i + 1
            xlSheet.Cells(i + 4, 2) = DataGridView1.Rows(i).Cells("員工名稱").Value
            xlSheet.Cells(i + 4, 3) = DataGridView1.Rows(i).Cells("出勤日期").Value
            xlSheet.Cells(i + 4, 4) = DataGridView1.Rows(i).Cells("星期").Value
            xlSheet.Cells(i + 4, 5) = DataGridView1.Rows(i).Cells("第1班上班").Value
            xlSheet.Cells(i + 4, 6) = DataGridView1.Rows(i).Cells("第1班下班").Value
            xlSheet.Cells(i + 4, 7) = DataGridView1.Rows(i).Cells("第1班合計").Value
            xlSheet.Cells(i + 4, 8) = DataGridView1.Rows(i).Cells("第2班上班").Value
            xlSheet.Cells(i + 4, 9) = DataGridView1.Rows(i).Cells("第2班下班").Value
            xlSheet.Cells(i + 4, 10) = DataGridView1.Rows(i).Cells("第2班合計").Value
            xlSheet.Cells(i + 4, 11) = DataGridView1.Rows(i).Cells("第3班上班").Value
            xlSheet.Cells(i + 4, 12) = DataGridView1.Rows(i).Cells("第3班下班").Value
            xlSheet.Cells(i + 4, 13) = DataGridView1.Rows(i).Cells("第3班合計").Value
            xlSheet.Cells(i + 4, 14) = DataGridView1.Rows(i).Cells("上班時長").Value
            xlSheet.Cells(i + 4, 15) = DataGridView1.Rows(i).Cells("應上班").Value

            ' KI ends as the first row after the data. Data starts at row 4, so 10 grid rows fill
            ' rows 4 to 13 and leave KI = 14 for the totals row.
            KI = i + 5
        Next

        ' For example, 3 grid rows fill rows 4 to 6, so KI = 7, B7 reads 3条记录 and G7 gets
        ' =SUM(G4:G6); the count is KI - 4 and each range ends at KI - 1.
        xlSheet.Cells(KI, 2) = CStr(KI - 4) & "条记录" 'Set Number of Records
        ' Only the three per-shift total columns and the two hours columns are summed; each
        ' formula is written as text starting with =, so Excel evaluates it itself.
        xlSheet.Cells(KI, 7) = "=SUM(G4:G" & CStr(KI - 1) & ")"
        xlSheet.Cells(KI, 10) = "=SUM(J4:J" & CStr(KI - 1) & ")"
        xlSheet.Cells(KI, 13) = "=SUM(M4:M" & CStr(KI - 1) & ")"
        xlSheet.Cells(KI, 14) = "=SUM(N4:N" & CStr(KI - 1) & ")"
        xlSheet.Cells(KI, 15) = "=SUM(O4:O" & CStr(KI - 1) & ")"
        ' Must run after the loop. Set_工作表格式 reads the KI field to place the totals-row height, its
        ' shading and number format, and the bottom edge of the borders.
        Set_工作表格式(xlApp, xlSheet)
        ' Deletes the workbook's original default sheet, which sits at position 2 after the
        ' insert; the same two-name check as for the rename applies.
        If xlApp.Sheets(2).Name = "工作表1" Then
            xlApp.Sheets("工作表1").Delete()
        Else
            xlApp.Sheets("sheet1").Delete()

        End If

        ' An empty PrintArea removes any set print area on the renamed sheet.
        xlSheet.PageSetup.PrintArea = ""
        xlApp.Cells.Select()
        ' Excel stays open with the workbook unsaved; the message box and closing this form end
        ' the export, leaving saving to the user in Excel.
        xlApp.Application.WindowState = Excel.XlWindowState.xlMinimized
        MsgBox("列印完成", MsgBoxStyle.OkOnly)
        Me.Close()
    End Sub
    ''' <summary>
    ''' The myExcel and xlSheet parameters shadow the fields of the same names. Ranges tied to the
    ''' data length are built from KI: the totals row height, its number format, alignment and
    ''' shading, and the last row of the borders.
    ''' </summary>
    Private Sub Set_工作表格式(ByVal myExcel As Excel.Application, ByVal xlSheet As Excel.Worksheet)
        ' Tahoma 10 is applied to every cell first, so later blocks only change what differs, such
        ' as the size-20 title.
        xlSheet.Cells.Select()
        With myExcel.Selection.Font
            .Name = "Tahoma"
            .Size = 10
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
            .ThemeColor = Excel.XlThemeColor.xlThemeColorLight1
            .TintAndShade = 0
            .ThemeFont = Excel.XlThemeFont.xlThemeFontNone
        End With
        ' Widths are in Excel's character units: narrow for the sequence number and weekday, wider
        ' for names, dates and times.
        xlSheet.Columns("A:A").Select()
        myExcel.Selection.ColumnWidth = 3
        xlSheet.Columns("B:B").Select()
        myExcel.Selection.ColumnWidth = 7
        xlSheet.Columns("C:C").Select()
        myExcel.Selection.ColumnWidth = 9
        xlSheet.Columns("D:D").Select()
        myExcel.Selection.ColumnWidth = 4
        xlSheet.Columns("E:O").Select()
        myExcel.Selection.ColumnWidth = 9

        '汇总的行高
        xlSheet.Rows(KI & ":" & KI).Select()
        myExcel.Selection.RowHeight = 31

        xlSheet.Columns("A:A").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With

        xlSheet.Columns("C:C").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With

        xlSheet.Columns("D:D").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With

        xlSheet.Columns("E:O").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With

        ' Comma style goes on G, J, M, N and O, exactly the columns that the totals row sums.
        xlSheet.Columns("G:G").Select()
        myExcel.Selection.Style = "Comma"
        xlSheet.Columns("J:J").Select()
        myExcel.Selection.Style = "Comma"
        xlSheet.Columns("M:O").Select()
        myExcel.Selection.Style = "Comma"

        ' The totals row from C to O gets one decimal place and right alignment, overriding the
        ' centered alignment set on those columns above.
        xlSheet.Range("C" & KI & ":" & "O" & KI & "").Select()
        myExcel.Selection.NumberFormatLocal = "#,##0.0"

        xlSheet.Range("C" & KI & ":" & "O" & KI & "").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlRight
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With

        ' Each group label in row 2 is merged over its row-3 headings; the MergeCells = False
        ' inside each block is followed by Merge, so the cells end up merged.
        xlSheet.Range("A2:B2").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        myExcel.Selection.Merge

        xlSheet.Range("C2:D2").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        myExcel.Selection.Merge

        xlSheet.Range("E2:G2").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        myExcel.Selection.Merge

        xlSheet.Range("H2:J2").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        myExcel.Selection.Merge

        xlSheet.Range("K2:M2").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        myExcel.Selection.Merge

        xlSheet.Range("N2:O2").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        myExcel.Selection.Merge

        ' The title in A1 is merged across all fifteen columns, and the font block below affects
        ' only this selection, enlarging the title to size 20.
        xlSheet.Range("A1:O1").Select()
        With myExcel.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        myExcel.Selection.Merge

        With myExcel.Selection.Font
            .Size = 20
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
            .ThemeColor = Excel.XlThemeColor.xlThemeColorLight1
            .TintAndShade = 0
            .ThemeFont = Excel.XlThemeFont.xlThemeFontNone
        End With

        ' The heading rows 2 and 3, and the totals row below, get the light theme color, darkened
        ' by about 15 percent through a negative TintAndShade.
        xlSheet.Range("A2:O3").Select()
        With myExcel.Selection.Interior
            .Pattern = Excel.Constants.xlBoth
            .PatternColorIndex = Excel.Constants.xlAutomatic
            .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
            .TintAndShade = -0.149998474074526
            .PatternTintAndShade = 0
        End With

        xlSheet.Range("A" & KI & ":" & "O" & KI & "").Select()
        With myExcel.Selection.Interior
            .Pattern = Excel.Constants.xlBoth
            .PatternColorIndex = Excel.Constants.xlAutomatic
            .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
            .TintAndShade = -0.149998474074526
            .PatternTintAndShade = 0
        End With

        '畫框線 開始
        xlSheet.Range("A2" & ":" & "O" & KI & "").Select()
        ' Borders cover A2 down to column O of the totals row, so the ruled area grows with the
        ' data. Diagonals are cleared, and every outer and inner edge is set to a thin continuous
        ' line.
        myExcel.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.Constants.xlNone
        myExcel.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.Constants.xlNone
        With myExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With myExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With

        With myExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With

        With myExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With myExcel.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With myExcel.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With

        ' Selecting row 4 before FreezePanes freezes the rows above it, keeping the title and both
        ' heading rows in view while scrolling.
        xlSheet.Rows("4:4").Select()
        myExcel.ActiveWindow.FreezePanes = True

        ' AutoFilter on row 3 makes the column headings the filter headers for the data below.
        xlSheet.Rows("3:3").Select()
        myExcel.Selection.AutoFilter

        '去掉網格線
        myExcel.ActiveWindow.DisplayGridlines = False
        ' Row 3 gets the same 31-point height as the totals row, with its text aligned to the top.
        xlSheet.Rows("3:3").Select()
        myExcel.Selection.RowHeight = 31
        With myExcel.Selection
            .VerticalAlignment = Excel.Constants.xlTop
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With

        ' Ends with the selection on T9, outside the table.
        xlSheet.Range("T9").Select()
    End Sub

End Class
