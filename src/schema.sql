-- The CYNEREN database. SQL Server takes it as it is; the SQL Server stand-in makes a new database from it.
CREATE TABLE 人員名單 (
    資料流水號 NVARCHAR(10) NOT NULL PRIMARY KEY, -- "PN" and 8 digits
    序號 INT,
    姓名 NVARCHAR(50),
    類別 NVARCHAR(20),
    部門 NVARCHAR(20),
    險種 NVARCHAR(20),
    購買日期 NVARCHAR(10) -- "yyyy/MM/dd", or "" when 未買
);

CREATE TABLE 考勤資料 (
    員工名稱 NVARCHAR(50),
    出勤日期 NVARCHAR(10),
    星期 NVARCHAR(10),
    第1班上班 NVARCHAR(5),
    第1班下班 NVARCHAR(5),
    第1班合計 DECIMAL(6, 2),
    第2班上班 NVARCHAR(5),
    第2班下班 NVARCHAR(5),
    第2班合計 DECIMAL(6, 2),
    第3班上班 NVARCHAR(5),
    第3班下班 NVARCHAR(5),
    第3班合計 DECIMAL(6, 2),
    上班時長 DECIMAL(6, 2),
    應上班 DECIMAL(6, 2)
);
