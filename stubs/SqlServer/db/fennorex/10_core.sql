-- Fennorex customer database (PostgreSQL stand-in for SQL Server): users, branches, menus, rights,
-- logs, periods and the AD setup that the program's start and main window read.
CREATE TABLE dbo.AD_tblBranch (BranchID text PRIMARY KEY, BranchText text NOT NULL, IsClosed int NOT NULL DEFAULT 0);
CREATE TABLE dbo.AD_tblUser (UserID text PRIMARY KEY, UserName text NOT NULL, UserRoles int NOT NULL,
    BranchID text REFERENCES dbo.AD_tblBranch, IsHideCost boolean NOT NULL DEFAULT false, IsClosed int NOT NULL DEFAULT 0);
-- Allow: 1 xem, 2 xem và nhập liệu.
CREATE TABLE dbo.AD_tblUserBranch (UserID text REFERENCES dbo.AD_tblUser, BranchID text REFERENCES dbo.AD_tblBranch,
    Allow int NOT NULL DEFAULT 2, PRIMARY KEY (UserID, BranchID));
CREATE TABLE dbo.AD_tblMenu (MenuID text PRIMARY KEY, MenuText text NOT NULL, ParentID text, ModuleID text,
    FormName text, RptListID text, OrdNo int NOT NULL DEFAULT 0);
CREATE TABLE dbo.AD_tblRight (UserID text REFERENCES dbo.AD_tblUser, MenuID text REFERENCES dbo.AD_tblMenu,
    IsRun boolean NOT NULL DEFAULT true, IsAdd boolean NOT NULL DEFAULT true, IsEdit boolean NOT NULL DEFAULT true,
    IsDel boolean NOT NULL DEFAULT true, IsPrt boolean NOT NULL DEFAULT true, PRIMARY KEY (UserID, MenuID));
CREATE TABLE dbo.AD_tblLogs (LogID serial PRIMARY KEY, MenuID text, Action text, EntryID text, MRowID text, Notes text,
    LoginID text, CreatedDate timestamp NOT NULL DEFAULT now());
CREATE TABLE dbo.AD_tblPeriod (PeriodID text PRIMARY KEY, Date1 date NOT NULL, Date2 date NOT NULL);
CREATE TABLE dbo.AD_tblSetup (BaseID text NOT NULL, IsCached boolean NOT NULL, IsBranch boolean NOT NULL);

INSERT INTO dbo.AD_tblBranch VALUES ('CN01', 'Chi nhánh Hà Nội', 0), ('CN02', 'Chi nhánh Hồ Chí Minh', 0), ('CN03', 'Chi nhánh Đà Nẵng (đã đóng)', 1);
INSERT INTO dbo.AD_tblUser VALUES ('admin', 'Quản trị', 9, 'CN01', false, 0), ('user1', 'Nhân viên kho', 1, 'CN02', true, 0);
INSERT INTO dbo.AD_tblUserBranch VALUES ('admin', 'CN01', 2), ('admin', 'CN02', 2), ('admin', 'CN03', 2), ('user1', 'CN02', 2), ('user1', 'CN01', 1);
INSERT INTO dbo.AD_tblPeriod SELECT to_char(d, 'YYYYMM'), d, (d + interval '1 month - 1 day')::date
    FROM generate_series(date '2024-01-01', date '2030-12-01', interval '1 month') AS d;
INSERT INTO dbo.AD_tblSetup VALUES ('VND', true, true);
-- Nhóm menu; mỗi phân hệ của chương trình thêm màn hình của mình vào nhóm và quyền của người dùng.
INSERT INTO dbo.AD_tblMenu (MenuID, MenuText, ModuleID, OrdNo) VALUES ('AD', 'Hệ thống', 'AD', 1), ('EM', 'Thiết bị', 'EM', 2),
    ('HM', 'Nhân sự - Tiền lương', 'HM', 3), ('IM', 'Kho', 'IM', 4);

CREATE FUNCTION dbo.AD_spLogin_Load(loginid text)
RETURNS TABLE (UserID text, UserName text, UserRoles int, BranchID text, CurrentDate date, PeriodID text) LANGUAGE sql AS $$
    SELECT u.UserID, u.UserName, u.UserRoles, u.BranchID, current_date,
        (SELECT p.PeriodID FROM dbo.AD_tblPeriod p WHERE current_date BETWEEN p.Date1 AND p.Date2)
    FROM dbo.AD_tblUser u WHERE u.UserID = AD_spLogin_Load.loginid AND u.IsClosed = 0 $$;

CREATE FUNCTION dbo.AD_spSetup_Load()
RETURNS TABLE (BaseID text, IsCached boolean, IsBranch boolean) LANGUAGE sql AS $$
    SELECT BaseID, IsCached, IsBranch FROM dbo.AD_tblSetup LIMIT 1 $$;

-- Các nhóm có màn hình được chạy, rồi các màn hình được chạy, theo thứ tự.
CREATE FUNCTION dbo.AD_spMenu_Load(loginid text)
RETURNS TABLE (MenuID text, MenuText text, ParentID text, FormName text) LANGUAGE sql AS $$
    WITH s AS (SELECT m.* FROM dbo.AD_tblMenu m JOIN dbo.AD_tblRight r ON r.MenuID = m.MenuID
               WHERE r.UserID = AD_spMenu_Load.loginid AND r.IsRun AND m.ParentID IS NOT NULL)
    SELECT g.MenuID, g.MenuText, g.ParentID, g.FormName FROM dbo.AD_tblMenu g
    WHERE g.ParentID IS NULL AND EXISTS (SELECT 1 FROM s WHERE s.ParentID = g.MenuID)
    UNION ALL
    SELECT s.MenuID, s.MenuText, s.ParentID, s.FormName FROM s
    ORDER BY 3 NULLS FIRST, 1 $$;

CREATE FUNCTION dbo.AD_spMenuAllow_Load(menuid text, loginid text)
RETURNS TABLE (IsRun boolean, IsAdd boolean, IsEdit boolean, IsDel boolean, IsPrt boolean, MenuText text, ModuleID text, RptListID text)
LANGUAGE sql AS $$
    SELECT r.IsRun, r.IsAdd, r.IsEdit, r.IsDel, r.IsPrt, m.MenuText, m.ModuleID, m.RptListID
    FROM dbo.AD_tblRight r JOIN dbo.AD_tblMenu m ON m.MenuID = r.MenuID
    WHERE r.MenuID = AD_spMenuAllow_Load.menuid AND r.UserID = AD_spMenuAllow_Load.loginid $$;

CREATE FUNCTION dbo.AD_spLogs_Save(menuid text, action text, entryid text, mrowid text, notes text, loginid text)
RETURNS void LANGUAGE sql AS $$
    INSERT INTO dbo.AD_tblLogs (MenuID, Action, EntryID, MRowID, Notes, LoginID)
    VALUES (AD_spLogs_Save.menuid, AD_spLogs_Save.action, AD_spLogs_Save.entryid, AD_spLogs_Save.mrowid,
        AD_spLogs_Save.notes, AD_spLogs_Save.loginid) $$;

CREATE FUNCTION dbo.AD_spPeriod_Load()
RETURNS TABLE (PeriodID text, Date1 date, Date2 date) LANGUAGE sql AS $$
    SELECT PeriodID, Date1, Date2 FROM dbo.AD_tblPeriod ORDER BY Date1 $$;

-- Chi nhánh người đăng nhập được dùng ở mức Allow (1 xem, 2 nhập liệu); "where" là điều kiện thêm
-- của chương trình trên AD_tblBranch, ví dụ "(IsClosed = 0)".
CREATE FUNCTION dbo.AD_spBranchAllow_Load("where" text, menuid text, loginid text, userroles int, allow int)
RETURNS TABLE ("BranchID" text, "BranchText" text) LANGUAGE plpgsql AS $$
BEGIN
    RETURN QUERY EXECUTE format('SELECT b.BranchID, b.BranchText FROM dbo.AD_tblBranch b
        JOIN dbo.AD_tblUserBranch u ON u.BranchID = b.BranchID AND u.UserID = $1 AND u.Allow >= $2 %s ORDER BY b.BranchID',
        CASE WHEN coalesce(trim("where"), '') = '' THEN '' ELSE 'WHERE ' || "where" END)
    USING loginid, allow;
END $$;
