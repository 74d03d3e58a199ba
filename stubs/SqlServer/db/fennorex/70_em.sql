-- SQL Server stand-in: the customer's database (Fennorex) in PostgreSQL, schema dbo.
-- EM: thiết bị, chỉ số giờ máy/km theo ngày, bảng nhận Excel EM_tmpHourOdo của từng người đăng nhập,
-- mẫu Excel nhận dữ liệu (AD_tblExcel: mã mẫu, mã tải về, tên file).
CREATE TABLE dbo.EM_tblEquipment (EquipmentID text PRIMARY KEY, EquipmentText text NOT NULL,
    BranchID text NOT NULL REFERENCES dbo.AD_tblBranch, IsClosed int NOT NULL DEFAULT 0);
CREATE TABLE dbo.EM_tblHourOdo (EquipmentID text REFERENCES dbo.EM_tblEquipment, DateOdo date NOT NULL,
    HourOdo numeric(18,2), KmOdo numeric(18,2), Notes text, LoginID text, PRIMARY KEY (EquipmentID, DateOdo));
CREATE TABLE dbo.EM_tmpHourOdo (LoginID text NOT NULL, EquipmentID text, DateOdo date, HourOdo numeric(18,2),
    KmOdo numeric(18,2), Notes text);
CREATE TABLE dbo.AD_tblExcel (ExcelHash text PRIMARY KEY, HashCode text NOT NULL, ExcelName text NOT NULL);

INSERT INTO dbo.EM_tblEquipment VALUES ('MX01', 'Máy xúc Komatsu PC200', 'CN01', 0), ('XT01', 'Xe tải Hino 15 tấn', 'CN01', 0),
    ('XT02', 'Xe tải Isuzu 5 tấn', 'CN02', 0), ('MX02', 'Máy xúc đã thanh lý', 'CN01', 1);
INSERT INTO dbo.EM_tblHourOdo VALUES ('MX01', '2026-12-01', 1520, 0, 'Đầu tháng', 'admin');
INSERT INTO dbo.AD_tblExcel VALUES ('EM007', 'EM007', 'EM_HourOdo.xlsx');
INSERT INTO dbo.AD_tblMenu (MenuID, MenuText, ParentID, ModuleID, FormName, RptListID, OrdNo)
    VALUES ('EMHO', 'Chỉ số giờ máy - km', 'EM', 'EM', 'EM_frmHourOdo', 'EMHO', 1);
INSERT INTO dbo.AD_tblRight (UserID, MenuID) VALUES ('admin', 'EMHO'), ('user1', 'EMHO');

-- Thiết bị đang dùng của chi nhánh cùng chỉ số ngày dateodo (chưa có thì rỗng).
CREATE FUNCTION dbo.EM_spHourOdo_Load(branchid text, dateodo date, menuid text, loginid text)
RETURNS TABLE ("EquipmentID" text, "EquipmentText" text, "DateOdo" date, "HourOdo" numeric, "KmOdo" numeric, "Notes" text)
LANGUAGE sql AS $$
    SELECT e.EquipmentID, e.EquipmentText, $2, h.HourOdo, h.KmOdo, h.Notes
    FROM dbo.EM_tblEquipment e LEFT JOIN dbo.EM_tblHourOdo h ON h.EquipmentID = e.EquipmentID AND h.DateOdo = $2
    WHERE e.BranchID = $1 AND e.IsClosed = 0 ORDER BY e.EquipmentID $$;

CREATE FUNCTION dbo.EM_spHourOdo_Save(equipmentid text, dateodo date, hourodo numeric, kmodo numeric, notes text, loginid text)
RETURNS void LANGUAGE sql AS $$
    INSERT INTO dbo.EM_tblHourOdo VALUES ($1, $2, $3, $4, $5, $6)
    ON CONFLICT (EquipmentID, DateOdo) DO UPDATE SET HourOdo = $3, KmOdo = $4, Notes = $5, LoginID = $6 $$;

-- Các dòng người đăng nhập vừa nhận từ Excel cho thiết bị của chi nhánh.
CREATE FUNCTION dbo.EM_spHourOdo_Excel(branchid text, loginid text)
RETURNS TABLE ("EquipmentID" text, "DateOdo" date, "HourOdo" numeric, "KmOdo" numeric, "Notes" text) LANGUAGE sql AS $$
    SELECT t.EquipmentID, t.DateOdo, t.HourOdo, t.KmOdo, t.Notes FROM dbo.EM_tmpHourOdo t
    JOIN dbo.EM_tblEquipment e ON e.EquipmentID = t.EquipmentID AND e.BranchID = $1
    WHERE t.LoginID = $2 $$;

CREATE FUNCTION dbo.AD_spExcel_Template(excelhash text) RETURNS TABLE ("HashCode" text, "ExcelName" text) LANGUAGE sql AS $$
    SELECT HashCode, ExcelName FROM dbo.AD_tblExcel WHERE ExcelHash = $1 $$;
