-- SQL Server stand-in: the customer's database (Fennorex) in PostgreSQL, schema dbo.
-- HM: quy trình tính lương cuối kỳ. Mỗi bước một thủ tục, cùng ghi nhận lần chạy qua HM_spFlowRun,
-- từ chối kỳ đã khóa; HM_spEndingLock khóa dữ liệu lương đến một ngày.
CREATE TABLE dbo.HM_tblFlowRun (RunID serial PRIMARY KEY, StepID text NOT NULL, PeriodID text NOT NULL, BranchID text,
    LoginID text, RunDate timestamp NOT NULL DEFAULT now());
CREATE TABLE dbo.HM_tblLock (LockDate date NOT NULL, LoginID text, CreatedDate timestamp NOT NULL DEFAULT now());

INSERT INTO dbo.AD_tblMenu (MenuID, MenuText, ParentID, ModuleID, FormName, OrdNo) VALUES
    ('HMEF', 'Quy trình tính lương', 'HM', 'HM', 'HM_frmEndingFlow', 1),
    ('HMCK', 'Thông tin nhân sự', 'HM', 'HM', 'HM_frmEmployee', 2),
    ('HTCK', 'Dữ liệu chấm công', 'HM', 'HT', 'HT_frmTimeCheck', 3),
    -- Các bước của quy trình: chỉ là quyền, không đứng trên menu (ParentID rỗng).
    ('HTM', 'Xử lý công máy', NULL, 'HT', NULL, 11), ('HTT', 'Cập nhật công thời gian', NULL, 'HT', NULL, 12),
    ('HTP', 'Cập nhật công sản phẩm', NULL, 'HT', NULL, 13), ('HSP1', 'Thanh toán lương giữa kỳ', NULL, 'HS', NULL, 14),
    ('HSEC', 'Tính phụ cấp - biệt lệ', NULL, 'HS', NULL, 15), ('HSLC', 'Tính trừ lương nợ vay', NULL, 'HS', NULL, 16),
    ('HKSC', 'Tính hệ số đánh giá', NULL, 'HK', NULL, 17), ('HKB2', 'Tính lương KPI', NULL, 'HK', NULL, 18),
    ('HISC', 'Tính trích bảo hiểm', NULL, 'HI', NULL, 19), ('HITC', 'Tính thuế TNCN', NULL, 'HI', NULL, 20),
    ('HSP2', 'Thanh toán lương cuối kỳ', NULL, 'HS', NULL, 21);
-- admin chạy được mọi bước trừ "Tính lương KPI" (HKB2).
INSERT INTO dbo.AD_tblRight (UserID, MenuID) SELECT 'admin', MenuID FROM dbo.AD_tblMenu
    WHERE ModuleID IN ('HM', 'HT', 'HS', 'HK', 'HI') AND MenuID NOT IN ('HM', 'HKB2');
INSERT INTO dbo.AD_tblRight (UserID, MenuID, IsRun) VALUES ('admin', 'HKB2', false);

CREATE FUNCTION dbo.HM_spFlowRun(stepid text, periodid text, branchid text, loginid text)
RETURNS void LANGUAGE plpgsql AS $$
DECLARE d2 date;
BEGIN
    SELECT p.Date2 INTO d2 FROM dbo.AD_tblPeriod p WHERE p.PeriodID = HM_spFlowRun.periodid;
    IF d2 IS NULL THEN
        RAISE EXCEPTION 'Không có kỳ %.', HM_spFlowRun.periodid;
    END IF;
    IF EXISTS (SELECT 1 FROM dbo.HM_tblLock l WHERE l.LockDate >= d2) THEN
        RAISE EXCEPTION 'Kỳ % đã khóa dữ liệu lương.', HM_spFlowRun.periodid;
    END IF;
    INSERT INTO dbo.HM_tblFlowRun (StepID, PeriodID, BranchID, LoginID)
    VALUES (HM_spFlowRun.stepid, HM_spFlowRun.periodid, HM_spFlowRun.branchid, HM_spFlowRun.loginid);
END $$;

CREATE FUNCTION dbo.HT_spTimeMacRun(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HTM', $1, $2, $3) $$;
CREATE FUNCTION dbo.HT_spTimeSheetRun(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HTT', $1, $2, $3) $$;
CREATE FUNCTION dbo.HT_spProdSheetRun(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HTP', $1, $2, $3) $$;
CREATE FUNCTION dbo.HS_spPayment_Adv(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HSP1', $1, $2, $3) $$;
CREATE FUNCTION dbo.HS_spExtraCalc(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HSEC', $1, $2, $3) $$;
CREATE FUNCTION dbo.HS_spLoanCalc(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HSLC', $1, $2, $3) $$;
CREATE FUNCTION dbo.HK_spRatingCalc(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HKSC', $1, $2, $3) $$;
CREATE FUNCTION dbo.HK_spBonusBsc(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HKB2', $1, $2, $3) $$;
CREATE FUNCTION dbo.HI_spInsurCalc(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HISC', $1, $2, $3) $$;
CREATE FUNCTION dbo.HI_spPitaxCalc(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HITC', $1, $2, $3) $$;
CREATE FUNCTION dbo.HS_spPayment_Pay(periodid text, branchid text, loginid text) RETURNS void LANGUAGE sql AS $$ SELECT dbo.HM_spFlowRun('HSP2', $1, $2, $3) $$;

CREATE FUNCTION dbo.HM_spEndingLock(date2 date, loginid text) RETURNS void LANGUAGE sql AS $$
    INSERT INTO dbo.HM_tblLock (LockDate, LoginID) VALUES ($1, $2) $$;
