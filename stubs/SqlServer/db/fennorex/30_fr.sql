-- SQL Server stand-in: the customer's database (Fennorex) in PostgreSQL, schema dbo.
-- FR: mẫu báo cáo của từng danh sách RptListID (RptFile: mẫu dạng chữ của stubs/FastReport/Report.vb, DataProc: hàm
-- dữ liệu nhận @BranchID, @Date1, @Date2, @MRowID, @LoginID, đăng ký tên "Data"), thông số in của danh sách, người
-- ký của mẫu, chữ ký của chứng từ MRowID; AD: báo cáo lưu trữ, khai báo gửi Zalo.

CREATE TABLE dbo.FR_tblReport (RptRowID text PRIMARY KEY, RptListID text NOT NULL, RptTitle text NOT NULL, RptText text,
    DataProc text, RptFile text NOT NULL DEFAULT '', IsSignature boolean NOT NULL DEFAULT false, OrdNo int NOT NULL DEFAULT 0);
CREATE TABLE dbo.FR_tblReportUser (RptListID text, ParaID text, ParaText text, ParaValue text, PRIMARY KEY (RptListID, ParaID));
CREATE TABLE dbo.FR_tblReportSign (RptRowID text REFERENCES dbo.FR_tblReport ON DELETE CASCADE, OrdNo int,
    SignTitle text, SignName text, PRIMARY KEY (RptRowID, OrdNo));
CREATE TABLE dbo.FR_tblReportSigned (RptRowID text, MRowID text, OrdNo int, LoginID text, SignedDate timestamp NOT NULL DEFAULT now(),
    PRIMARY KEY (RptRowID, MRowID, OrdNo));
CREATE TABLE dbo.AD_tblFiles (FileID serial PRIMARY KEY, ModuleID text, MenuID text, MRowID text, FileText text, FileName text,
    FileExt text, FileData bytea, LoginID text, CreatedDate timestamp NOT NULL DEFAULT now());
CREATE TABLE dbo.AD_tblZalo (ApiUrl text, ApiKey text, SecretKey text, OAID text, TempID text, Phone text);

INSERT INTO dbo.FR_tblReport VALUES ('EMHO01', 'EMHO', 'Chỉ số giờ máy - km theo ngày', 'Chỉ số của chi nhánh trong khoảng ngày',
    'FR_spEMHO_Readings', $t$[CompanyName]
CHỈ SỐ GIỜ MÁY - KM
Chi nhánh: [BranchID]   Từ ngày: [Date1|dd/MM/yyyy]   Đến ngày: [Date2|dd/MM/yyyy]
Mã TB | Tên thiết bị | Ngày | Giờ máy | Km | Ghi chú
[Band:Data]
[Data.EquipmentID] | [Data.EquipmentText] | [Data.DateOdo|dd/MM/yyyy] | [Data.HourOdo|N2] | [Data.KmOdo|N2] | [Data.Notes]
[/Band]$t$, false, 1),
    ('EMHO02', 'EMHO', 'Danh sách thiết bị và chỉ số mới nhất', 'Chỉ số gần nhất đến ngày in', 'FR_spEMHO_Equipment', $t$[CompanyName]
DANH SÁCH THIẾT BỊ
Chi nhánh: [BranchID]   Đến ngày: [Date2|dd/MM/yyyy]
Mã TB | Tên thiết bị | Ngày | Giờ máy | Km
[Band:Data]
[Data.EquipmentID] | [Data.EquipmentText] | [Data.DateOdo|dd/MM/yyyy] | [Data.HourOdo|N2] | [Data.KmOdo|N2]
[/Band]$t$, true, 2);
INSERT INTO dbo.FR_tblReportUser VALUES ('EMHO', 'CompanyName', 'Tên công ty', 'CÔNG TY DEMO FENNOREX'),
    ('EMHO', 'PageLines', 'Số dòng mỗi trang', '40');
INSERT INTO dbo.FR_tblReportSign VALUES ('EMHO02', 1, 'Người lập', 'Nguyễn Văn A'), ('EMHO02', 2, 'Trưởng bộ phận', 'Trần Thị B');
INSERT INTO dbo.AD_tblZalo VALUES ('http://127.0.0.1:14380/zalo/send', 'DEMOAPIKEY', 'DEMOSECRETKEY', 'DEMOOAID', '200607', '0912345678');

CREATE FUNCTION dbo.FR_spReport_Load(rptlistid text)
RETURNS TABLE ("RptRowID" text, "RptTitle" text, "RptText" text, "DataProc" text, "RptFile" text, "IsSignature" boolean, "OrdNo" int)
LANGUAGE sql AS $$
    SELECT RptRowID, RptTitle, coalesce(RptText, ''), DataProc, RptFile, IsSignature, OrdNo FROM dbo.FR_tblReport
    WHERE RptListID = $1 ORDER BY OrdNo, RptRowID $$;
CREATE FUNCTION dbo.FR_spReport_Save(rptlistid text, rptrowid text, rpttitle text, rpttext text, dataproc text, rptfile text,
    issignature boolean, ordno int) RETURNS void LANGUAGE sql AS $$
    INSERT INTO dbo.FR_tblReport VALUES ($2, $1, $3, $4, $5, coalesce($6, ''), coalesce($7, false), coalesce($8, 0))
    ON CONFLICT (RptRowID) DO UPDATE SET RptListID = $1, RptTitle = $3, RptText = $4, DataProc = $5, RptFile = coalesce($6, ''),
        IsSignature = coalesce($7, false), OrdNo = coalesce($8, 0) $$;
CREATE FUNCTION dbo.FR_spReport_Del(rptrowid text) RETURNS void LANGUAGE sql AS $$
    DELETE FROM dbo.FR_tblReport WHERE RptRowID = $1 $$;

CREATE FUNCTION dbo.FR_spReportUser_Load(rptlistid text)
RETURNS TABLE ("ParaID" text, "ParaText" text, "ParaValue" text) LANGUAGE sql AS $$
    SELECT ParaID, ParaText, ParaValue FROM dbo.FR_tblReportUser WHERE RptListID = $1 ORDER BY ParaID $$;
CREATE FUNCTION dbo.FR_spReportUser_Save(rptlistid text, paraid text, paratext text, paravalue text) RETURNS void LANGUAGE sql AS $$
    INSERT INTO dbo.FR_tblReportUser VALUES ($1, $2, $3, $4)
    ON CONFLICT (RptListID, ParaID) DO UPDATE SET ParaText = $3, ParaValue = $4 $$;

-- Người ký của mẫu, cùng chữ ký (nếu đã ký) trên chứng từ mrowid.
CREATE FUNCTION dbo.FR_spReportSign_Load(rptrowid text, mrowid text)
RETURNS TABLE ("OrdNo" int, "SignTitle" text, "SignName" text, "Signed" text) LANGUAGE sql AS $$
    SELECT s.OrdNo, s.SignTitle, s.SignName, coalesce('(Đã ký: ' || d.LoginID || ' ' || to_char(d.SignedDate, 'DD/MM/YYYY HH24:MI') || ')', '')
    FROM dbo.FR_tblReportSign s LEFT JOIN dbo.FR_tblReportSigned d ON d.RptRowID = s.RptRowID AND d.OrdNo = s.OrdNo AND d.MRowID = $2
    WHERE s.RptRowID = $1 ORDER BY s.OrdNo $$;
CREATE FUNCTION dbo.FR_spReportSign_Clear(rptrowid text) RETURNS void LANGUAGE sql AS $$
    DELETE FROM dbo.FR_tblReportSign WHERE RptRowID = $1 $$;
CREATE FUNCTION dbo.FR_spReportSign_Save(rptrowid text, ordno int, signtitle text, signname text) RETURNS void LANGUAGE sql AS $$
    INSERT INTO dbo.FR_tblReportSign VALUES ($1, $2, $3, $4) $$;
CREATE FUNCTION dbo.FR_spReportSigned_Save(rptrowid text, mrowid text, ordno int, loginid text) RETURNS void LANGUAGE sql AS $$
    INSERT INTO dbo.FR_tblReportSigned VALUES ($1, $2, $3, $4, now())
    ON CONFLICT (RptRowID, MRowID, OrdNo) DO UPDATE SET LoginID = $4, SignedDate = now() $$;

-- Dữ liệu mẫu EMHO01: chỉ số của chi nhánh từ ngày date1 đến date2 (plpgsql: bảng EM nạp sau, ở 70_em.sql).
CREATE FUNCTION dbo.FR_spEMHO_Readings(branchid text, date1 date, date2 date, mrowid text, loginid text)
RETURNS TABLE ("EquipmentID" text, "EquipmentText" text, "DateOdo" date, "HourOdo" numeric, "KmOdo" numeric, "Notes" text)
LANGUAGE plpgsql AS $$ BEGIN
    RETURN QUERY SELECT e.EquipmentID, e.EquipmentText, h.DateOdo, h.HourOdo, h.KmOdo, h.Notes
    FROM dbo.EM_tblHourOdo h JOIN dbo.EM_tblEquipment e ON e.EquipmentID = h.EquipmentID
    WHERE e.BranchID = $1 AND h.DateOdo BETWEEN $2 AND $3 ORDER BY h.DateOdo, e.EquipmentID;
END $$;
-- Dữ liệu mẫu EMHO02: thiết bị đang dùng của chi nhánh với chỉ số gần nhất đến ngày date2.
CREATE FUNCTION dbo.FR_spEMHO_Equipment(branchid text, date1 date, date2 date, mrowid text, loginid text)
RETURNS TABLE ("EquipmentID" text, "EquipmentText" text, "DateOdo" date, "HourOdo" numeric, "KmOdo" numeric)
LANGUAGE plpgsql AS $$ BEGIN
    RETURN QUERY SELECT e.EquipmentID, e.EquipmentText, h.DateOdo, h.HourOdo, h.KmOdo FROM dbo.EM_tblEquipment e
    LEFT JOIN LATERAL (SELECT x.DateOdo, x.HourOdo, x.KmOdo FROM dbo.EM_tblHourOdo x WHERE x.EquipmentID = e.EquipmentID
        AND x.DateOdo <= $3 ORDER BY x.DateOdo DESC LIMIT 1) h ON true
    WHERE e.BranchID = $1 AND e.IsClosed = 0 ORDER BY e.EquipmentID;
END $$;

CREATE FUNCTION dbo.AD_spFiles_Load(moduleid text, menuid text, mrowid text)
RETURNS TABLE ("FileID" int, "FileText" text, "FileName" text, "FileExt" text, "LoginID" text, "CreatedDate" timestamp, "FileData" bytea)
LANGUAGE sql AS $$
    SELECT FileID, FileText, FileName, FileExt, LoginID, CreatedDate, FileData FROM dbo.AD_tblFiles
    WHERE coalesce(ModuleID, '') = coalesce($1, '') AND MenuID = $2 AND MRowID = $3 ORDER BY FileID DESC $$;
CREATE FUNCTION dbo.AD_spFiles_Save(moduleid text, menuid text, mrowid text, filetext text, filename text, fileext text,
    filedata bytea, loginid text) RETURNS void LANGUAGE sql AS $$
    INSERT INTO dbo.AD_tblFiles (ModuleID, MenuID, MRowID, FileText, FileName, FileExt, FileData, LoginID)
    VALUES ($1, $2, $3, $4, $5, $6, $7, $8) $$;
CREATE FUNCTION dbo.AD_spFiles_Del(fileid int) RETURNS void LANGUAGE sql AS $$
    DELETE FROM dbo.AD_tblFiles WHERE FileID = $1 $$;

CREATE FUNCTION dbo.AD_spZalo_Load()
RETURNS TABLE ("ApiUrl" text, "ApiKey" text, "SecretKey" text, "OAID" text, "TempID" text, "Phone" text) LANGUAGE sql AS $$
    SELECT ApiUrl, ApiKey, SecretKey, OAID, TempID, Phone FROM dbo.AD_tblZalo LIMIT 1 $$;
