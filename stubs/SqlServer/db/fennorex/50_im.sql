-- SQL Server stand-in: the customer's database (Fennorex) in PostgreSQL, schema dbo.
-- IM: vật tư, phiếu kho (PN nhập mua, II nhập nội bộ, PX xuất, CB phiếu cân/vét kho), tính giá bình quân
-- gia quyền cuối kỳ, khóa sổ; thiết lập kho; CL: đối tượng.
CREATE TABLE dbo.IM_tblItem (ItemID text PRIMARY KEY, ItemText text NOT NULL, UnitText text NOT NULL);
CREATE TABLE dbo.IM_tblVoucher (VoucherID text PRIMARY KEY, BranchID text NOT NULL REFERENCES dbo.AD_tblBranch,
    VoucherDate date NOT NULL, VoucherType text NOT NULL, IsPosted boolean NOT NULL DEFAULT false);
CREATE TABLE dbo.IM_tblVoucherLine (VoucherID text NOT NULL REFERENCES dbo.IM_tblVoucher ON DELETE CASCADE,
    ItemID text NOT NULL REFERENCES dbo.IM_tblItem, Qty numeric(18,4) NOT NULL, UnitCost numeric(18,4) NOT NULL DEFAULT 0,
    Amount numeric(18,2) NOT NULL DEFAULT 0);
CREATE TABLE dbo.IM_tblSetup (IsTime boolean NOT NULL, IsService boolean NOT NULL, IsUsedScale boolean NOT NULL,
    InvQtyMngBy smallint NOT NULL, LoginID text);
CREATE TABLE dbo.CL_tblObject (ObjectID text PRIMARY KEY, ObjectText text NOT NULL, BranchID text REFERENCES dbo.AD_tblBranch,
    IsClosed int NOT NULL DEFAULT 0);

INSERT INTO dbo.IM_tblSetup VALUES (false, false, false, 1, 'admin');
INSERT INTO dbo.IM_tblItem VALUES ('VT01', 'Thép tấm', 'kg'), ('VT02', 'Sơn chống gỉ', 'lít');
-- Tồn đầu (nhập trước kỳ), nhập mua và nhập nội bộ trong kỳ, xuất trong kỳ; tháng 11/2026, hai chi nhánh.
INSERT INTO dbo.IM_tblVoucher VALUES
    ('PN0001', 'CN01', '2026-10-20', 'PN', true), ('PN0002', 'CN01', '2026-11-05', 'PN', false),
    ('II0001', 'CN01', '2026-11-10', 'II', false), ('PX0001', 'CN01', '2026-11-20', 'PX', false),
    ('PN0003', 'CN02', '2026-10-25', 'PN', true), ('PN0004', 'CN02', '2026-11-06', 'PN', false),
    ('PX0002', 'CN02', '2026-11-25', 'PX', false);
INSERT INTO dbo.IM_tblVoucherLine VALUES
    ('PN0001', 'VT01', 100, 10000, 1000000), ('PN0002', 'VT01', 100, 12000, 1200000), ('II0001', 'VT01', 50, 0, 0),
    ('PX0001', 'VT01', 150, 0, 0), ('PN0001', 'VT02', 10, 50000, 500000), ('PX0001', 'VT02', 10, 0, 0),
    ('PN0003', 'VT01', 40, 11000, 440000), ('PN0004', 'VT01', 60, 13500, 810000), ('PX0002', 'VT01', 50, 0, 0);
INSERT INTO dbo.CL_tblObject VALUES ('KH01', 'Công ty Thép Miền Bắc', 'CN01', 0), ('KH02', 'Công ty Sơn Sài Gòn', 'CN02', 0),
    ('KH03', 'Cửa hàng đã ngừng', 'CN01', 1);

INSERT INTO dbo.AD_tblMenu (MenuID, MenuText, ParentID, ModuleID, FormName, OrdNo)
    VALUES ('IMVA', 'Tính giá bình quân cuối kỳ', 'IM', 'IM', 'IM_frmViewAvg', 1);
INSERT INTO dbo.AD_tblRight (UserID, MenuID) VALUES ('admin', 'IMVA');

-- Xóa các phiếu cân/vét kho (CB) của chi nhánh (rỗng: mọi chi nhánh) trong khoảng ngày.
CREATE FUNCTION dbo.IM_spViewAvg_Del(branchid text, period1id text, period2id text, date1 date, date2 date, iscalcavg int,
    menuid text, loginid text) RETURNS void LANGUAGE sql AS $$
    DELETE FROM dbo.IM_tblVoucher v WHERE v.VoucherType = 'CB' AND v.VoucherDate BETWEEN $4 AND $5
        AND ($1 = '' OR v.BranchID = $1) $$;

-- Giá bình quân mỗi vật tư của chi nhánh = (tồn đầu + nhập PN, II trong kỳ) / số lượng tương ứng; áp cho
-- phiếu xuất PX trong kỳ, và cho phiếu nhập nội bộ II khi issetii. Còn số lượng 0 mà còn giá trị thì lập
-- phiếu vét kho CB ngày cuối kỳ. Xuất quá số tồn (xuất âm kho) thì báo lỗi, không tính.
CREATE FUNCTION dbo.IM_spViewAvg_Run(branchid text, period1id text, period2id text, date1 date, date2 date, islotavg boolean,
    issetii boolean, menuid text, userroles int, loginid text) RETURNS void LANGUAGE plpgsql AS $$
DECLARE r record; avg numeric; rest numeric;
BEGIN
    FOR r IN
        SELECT v.BranchID, l.ItemID,
            sum(CASE WHEN v.VoucherDate < $4 THEN (CASE WHEN v.VoucherType = 'PX' THEN -1 ELSE 1 END) * l.Qty
                     WHEN v.VoucherType IN ('PN', 'II') THEN l.Qty ELSE 0 END) AS InQty,
            sum(CASE WHEN v.VoucherDate < $4 THEN (CASE WHEN v.VoucherType = 'PX' THEN -1 ELSE 1 END) * l.Amount
                     WHEN v.VoucherType IN ('PN', 'II', 'CB') THEN l.Amount ELSE 0 END) AS InAmount,
            sum(CASE WHEN v.VoucherDate >= $4 AND v.VoucherType = 'PX' THEN l.Qty ELSE 0 END) AS OutQty
        FROM dbo.IM_tblVoucher v JOIN dbo.IM_tblVoucherLine l ON l.VoucherID = v.VoucherID
        WHERE v.VoucherDate <= $5 AND ($1 = '' OR v.BranchID = $1)
        GROUP BY v.BranchID, l.ItemID
    LOOP
        IF r.OutQty > r.InQty THEN
            RAISE EXCEPTION 'Xuất âm kho: chi nhánh %, vật tư %, tồn %, xuất %', r.BranchID, r.ItemID, r.InQty, r.OutQty;
        END IF;
        IF r.InQty = 0 THEN CONTINUE; END IF;
        avg := round(r.InAmount / r.InQty, 4);
        UPDATE dbo.IM_tblVoucherLine l SET UnitCost = avg, Amount = round(l.Qty * avg, 2)
        FROM dbo.IM_tblVoucher v
        WHERE v.VoucherID = l.VoucherID AND v.BranchID = r.BranchID AND l.ItemID = r.ItemID
            AND v.VoucherDate BETWEEN $4 AND $5 AND (v.VoucherType = 'PX' OR (v.VoucherType = 'II' AND $7));
        SELECT r.InAmount - coalesce(sum(l.Amount), 0), r.InQty - coalesce(sum(l.Qty), 0) INTO rest, avg
        FROM dbo.IM_tblVoucher v JOIN dbo.IM_tblVoucherLine l ON l.VoucherID = v.VoucherID
        WHERE v.BranchID = r.BranchID AND l.ItemID = r.ItemID AND v.VoucherType = 'PX' AND v.VoucherDate BETWEEN $4 AND $5;
        IF avg = 0 AND rest <> 0 THEN
            INSERT INTO dbo.IM_tblVoucher VALUES ('CB' || r.BranchID || r.ItemID || to_char($5, 'YYYYMMDD'), r.BranchID, $5, 'CB', false)
                ON CONFLICT (VoucherID) DO NOTHING;
            INSERT INTO dbo.IM_tblVoucherLine VALUES ('CB' || r.BranchID || r.ItemID || to_char($5, 'YYYYMMDD'), r.ItemID, 0, 0, -rest);
        END IF;
    END LOOP;
END $$;

CREATE FUNCTION dbo.IM_spViewAvg_Post(branchid text, date1 date, date2 date, loginid text) RETURNS void LANGUAGE sql AS $$
    UPDATE dbo.IM_tblVoucher SET IsPosted = true WHERE VoucherDate BETWEEN $2 AND $3 AND ($1 = '' OR BranchID = $1) $$;

CREATE FUNCTION dbo.IM_spUsers_Load(userid text) RETURNS TABLE (UserID text, IsHideCost boolean) LANGUAGE sql AS $$
    SELECT u.UserID, u.IsHideCost FROM dbo.AD_tblUser u WHERE u.UserID = $1 $$;

CREATE FUNCTION dbo.IM_ftSetup() RETURNS TABLE (IsTime boolean, IsService boolean, IsUsedScale boolean, InvQtyMngBy smallint)
LANGUAGE sql AS $$ SELECT IsTime, IsService, IsUsedScale, InvQtyMngBy FROM dbo.IM_tblSetup LIMIT 1 $$;

CREATE FUNCTION dbo.IM_spSetup_Save(istime boolean, isservice boolean, isusedscale boolean, invqtymngby smallint, loginid text)
RETURNS void LANGUAGE sql AS $$
    UPDATE dbo.IM_tblSetup SET IsTime = $1, IsService = $2, IsUsedScale = $3, InvQtyMngBy = $4, LoginID = $5 $$;

-- Đối tượng thuộc chi nhánh người đăng nhập được dùng (quyền 9: mọi đối tượng), lọc thêm bằng "where" của
-- chương trình; iscombo = 1 chỉ trả mã và tên.
CREATE FUNCTION dbo.CL_spObject_Find(iscombo int, "where" text, userroles int, loginid text)
RETURNS TABLE ("ObjectID" text, "ObjectText" text, "BranchID" text) LANGUAGE plpgsql AS $$
BEGIN
    RETURN QUERY EXECUTE format('SELECT ObjectID, ObjectText, CASE WHEN $3 = 1 THEN NULL ELSE BranchID END FROM (
        SELECT o.* FROM dbo.CL_tblObject o WHERE $2 >= 9 OR o.BranchID IN
            (SELECT u.BranchID FROM dbo.AD_tblUserBranch u WHERE u.UserID = $1)) x %s ORDER BY ObjectID', coalesce("where", ''))
    USING loginid, userroles, iscombo;
END $$;
