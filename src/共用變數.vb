''' <summary>
''' The variables that 人員名單入錄 and 導出成EXCEL share.
''' </summary>
Module 共用變數
    ' Every SqlConnection of the program opens with it; it comes from App.config.
    Public ConString As String = ConfigurationManager.ConnectionStrings("CYNEREN").ConnectionString
    ' The statement text that each form builds before it runs it.
    Public SQL1 As String
    ' The keyword of 人員名單入錄's search; "" lists every row.
    Public PA As String = ""
    ' The query whose result 導出成EXCEL loads and exports; its 取消列印 clears it.
    Public 列印用SQL As String = ""
End Module
