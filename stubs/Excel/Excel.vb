' Stand-in for Excel (Microsoft.Office.Interop.Excel): these machines have no Excel. Only what 導出成EXCEL uses:
' workbooks and sheets, the values and formulas set through Cells, merged ranges, and the formatting set on the
' selected range, kept as plain properties (nothing is drawn). Each time WindowState is set it writes the active
' workbook to excel-workbook.txt in the working directory.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

<ProgId("Excel.Application")>
Public Class Application
    Public Visible, DisplayAlerts, Selection As Object
    Public ReadOnly Workbooks As New Workbooks(Me)
    Public ReadOnly ActiveWindow As New Window
    Friend ActiveWorkbook As Workbook
    Private state As XlWindowState

    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Sheets As Sheets
        Get
            Return ActiveWorkbook.Worksheets
        End Get
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return ActiveWorkbook.ActiveSheet.Cells
        End Get
    End Property

    Public Property WindowState As XlWindowState
        Get
            Return state
        End Get
        Set(value As XlWindowState)
            state = value
            If ActiveWorkbook IsNot Nothing Then File.WriteAllLines("excel-workbook.txt", ActiveWorkbook.Lines())
        End Set
    End Property
End Class

Public Class Workbooks
    Private ReadOnly app As Application

    Friend Sub New(app As Application)
        Me.app = app
    End Sub

    Public Function Add() As Workbook
        app.ActiveWorkbook = New Workbook(app)
        Return app.ActiveWorkbook
    End Function
End Class

Public Class Workbook
    Friend ReadOnly App As Application
    Public ReadOnly Worksheets As Sheets
    Friend ActiveSheet As Worksheet

    Friend Sub New(app As Application)
        Me.App = app
        Worksheets = New Sheets(Me)
        Worksheets.Add()
    End Sub

    Public Sub Activate()
        App.ActiveWorkbook = Me
    End Sub

    ' Each sheet's name, then each filled cell's address with its value or formula, then the merged ranges.
    Friend Iterator Function Lines() As IEnumerable(Of String)
        For Each sheet In Worksheets.List
            Yield "[" & sheet.Name & "]"
            For Each cell In sheet.Values
                Yield Address(CInt(cell.Key \ MaxColumn), CInt(cell.Key Mod MaxColumn)) & vbTab & Convert.ToString(cell.Value, CultureInfo.InvariantCulture)
            Next
            For Each merged In sheet.Merged
                Yield "merged" & vbTab & merged
            Next
        Next
    End Function
End Class

Public Class Sheets
    Private ReadOnly book As Workbook
    Friend ReadOnly List As New List(Of Worksheet)
    Private made As Integer

    Friend Sub New(book As Workbook)
        Me.book = book
    End Sub

    ' A new sheet goes before the active one and becomes active.
    Public Function Add() As Worksheet
        made += 1
        Dim sheet As New Worksheet(book, "Sheet" & made)
        List.Insert(Math.Max(0, List.IndexOf(book.ActiveSheet)), sheet)
        sheet.Activate()
        Return sheet
    End Function

    ' By position from 1, or by name without regard to case.
    Default Public ReadOnly Property Item(index As Object) As Worksheet
        Get
            If TypeOf index Is String Then Return List.First(Function(s) String.Equals(s.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
            Return List(CInt(index) - 1)
        End Get
    End Property
End Class

Public Class Worksheet
    Public Name As String
    Public ReadOnly PageSetup As New PageSetup
    Friend ReadOnly Book As Workbook
    ' Cell values by row * MaxColumn + column, so that they come in row order.
    Friend ReadOnly Values As New SortedDictionary(Of Long, Object)
    Friend ReadOnly Merged As New List(Of String)

    Friend Sub New(book As Workbook, name As String)
        Me.Book = book
        Me.Name = name
    End Sub

    Public Sub [Select]()
        Activate()
    End Sub

    Public Sub Activate()
        Book.ActiveSheet = Me
    End Sub

    Public Sub Delete()
        Book.Worksheets.List.Remove(Me)
        If Book.ActiveSheet Is Me Then Book.ActiveSheet = Book.Worksheets.List.FirstOrDefault()
    End Sub

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1, MaxRow, MaxColumn - 1)
        End Get
    End Property

    Public ReadOnly Property Columns(address As String) As Range
        Get
            Return Range(address)
        End Get
    End Property

    Public ReadOnly Property Rows(address As String) As Range
        Get
            Return Range(address)
        End Get
    End Property

    ' "A1", "A2:O14", "A:A" (whole columns) or "4:4" (whole rows).
    Public ReadOnly Property Range(address As String) As Range
        Get
            Dim part = Regex.Match(address.ToUpperInvariant(), "^([A-Z]*)(\d*)(?::([A-Z]*)(\d*))?$").Groups
            Dim last = If(part(3).Success, 3, 1)
            Return New Range(Me, RowOf(part(2).Value, 1), ColumnOf(part(1).Value, 1),
                             RowOf(part(last + 1).Value, MaxRow), ColumnOf(part(last).Value, MaxColumn - 1))
        End Get
    End Property
End Class

Public Class Range
    Private ReadOnly sheet As Worksheet
    Private ReadOnly top, left, bottom, right As Integer
    Private ReadOnly edges As New Dictionary(Of XlBordersIndex, Border)
    Public ColumnWidth, RowHeight, HorizontalAlignment, VerticalAlignment, WrapText, Orientation, AddIndent,
        IndentLevel, ShrinkToFit, ReadingOrder, MergeCells, Style, NumberFormatLocal As Object
    Public ReadOnly Font As New Font
    Public ReadOnly Interior As New Interior

    ' Rows and columns count from 1; Excel refuses a cell before the first one.
    Friend Sub New(sheet As Worksheet, top As Integer, left As Integer, bottom As Integer, right As Integer)
        If top < 1 OrElse left < 1 Then Throw New COMException("Exception from HRESULT: 0x800A03EC", &H800A03EC)
        Me.sheet = sheet
        Me.top = top
        Me.left = left
        Me.bottom = bottom
        Me.right = right
    End Sub

    ' The cell at (row, column) counted from the range's top left; setting it sets the cell's value or formula, and
    ' Nothing, NULL or "" empties it.
    Default Public Property Item(row As Integer, column As Integer) As Object
        Get
            Return New Range(sheet, top + row - 1, left + column - 1, top + row - 1, left + column - 1)
        End Get
        Set(value As Object)
            Dim cell As Range = Item(row, column)
            Dim key = CLng(cell.top) * MaxColumn + cell.left
            If value Is Nothing OrElse IsDBNull(value) OrElse "".Equals(value) Then sheet.Values.Remove(key) Else sheet.Values(key) = value
        End Set
    End Property

    Public ReadOnly Property Borders(index As XlBordersIndex) As Border
        Get
            If Not edges.ContainsKey(index) Then edges(index) = New Border
            Return edges(index)
        End Get
    End Property

    Public Sub [Select]()
        sheet.Activate()
        sheet.Book.App.Selection = Me
    End Sub

    Public Sub Merge()
        sheet.Merged.Add(Address(top, left) & ":" & Address(bottom, right))
    End Sub

    ' The filter buttons are drawn by Excel; nothing is kept of them here.
    Public Sub AutoFilter()
    End Sub
End Class

Public Class Font
    Public Name, Size, Strikethrough, Superscript, Subscript, OutlineFont, Shadow, Underline, ThemeColor,
        TintAndShade, ThemeFont As Object
End Class

Public Class Interior
    Public Pattern, PatternColorIndex, ThemeColor, TintAndShade, PatternTintAndShade As Object
End Class

Public Class Border
    Public LineStyle, ColorIndex, TintAndShade, Weight As Object
End Class

Public Class Window
    Public FreezePanes, DisplayGridlines As Object
End Class

Public Class PageSetup
    Public PrintArea As Object
End Class

Friend Module Addresses
    Friend Const MaxRow = 1048576
    Friend Const MaxColumn = 16385

    Friend Function Address(row As Integer, column As Integer) As String
        Dim letters = ""
        Do While column > 0
            letters = ChrW(AscW("A"c) + (column - 1) Mod 26) & letters
            column = (column - 1) \ 26
        Loop
        Return letters & row
    End Function

    Friend Function ColumnOf(letters As String, whole As Integer) As Integer
        If letters = "" Then Return whole
        Dim column = 0
        For Each letter In letters
            column = column * 26 + AscW(letter) - AscW("A"c) + 1
        Next
        Return column
    End Function

    Friend Function RowOf(digits As String, whole As Integer) As Integer
        Return If(digits = "", whole, CInt(digits))
    End Function
End Module

Public Enum XlWindowState
    xlMaximized = -4137
    xlMinimized = -4140
End Enum

Public Enum XlUnderlineStyle
    xlUnderlineStyleNone = -4142
End Enum

Public Enum XlThemeColor
    xlThemeColorDark1 = 1
    xlThemeColorLight1 = 2
End Enum

Public Enum XlThemeFont
    xlThemeFontNone = 0
End Enum

Public Enum Constants
    xlAutomatic = -4105
    xlBoth = 1
    xlCenter = -4108
    xlContext = -5002
    xlNone = -4142
    xlRight = -4152
    xlTop = -4160
End Enum

Public Enum XlBordersIndex
    xlDiagonalDown = 5
    xlDiagonalUp = 6
    xlEdgeLeft = 7
    xlEdgeTop = 8
    xlEdgeBottom = 9
    xlEdgeRight = 10
    xlInsideVertical = 11
    xlInsideHorizontal = 12
End Enum

Public Enum XlLineStyle
    xlContinuous = 1
End Enum

Public Enum XlBorderWeight
    xlThin = 2
End Enum
