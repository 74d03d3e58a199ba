-- SQL Server stand-in: the customer's database (Fennorex) in PostgreSQL, schema dbo.
-- GA: hóa đơn bán hàng, tài khoản phát hành hóa đơn điện tử (UrlWS trỏ vào dịch vụ thay thế trên máy
-- này), bảng tạm đầu/dòng hóa đơn của người đăng nhập.
CREATE TABLE dbo.GA_tblInvApi (Userid text NOT NULL, Userpass text NOT NULL, UrlWS text NOT NULL, Taxcode text NOT NULL,
    InvForm text NOT NULL, InvSeri text NOT NULL);
CREATE TABLE dbo.GA_tblInvoice (InvoiceID text PRIMARY KEY, CusCode text, CusName text, CusAddress text, CusTaxCode text,
    CusEmail text, PaymentMethod text, CurrencyID text, VatText text, VanGuiID text, InvNo text, InvDate date);
CREATE TABLE dbo.GA_tblInvoiceLine (InvoiceID text REFERENCES dbo.GA_tblInvoice, iRow int, ItemText text, Remark text,
    UnitText text, Unit0Qty numeric(18,4), BaseUnit numeric(18,2), BaseBefVat numeric(18,2));

INSERT INTO dbo.GA_tblInvApi VALUES ('demo', 'demo@123', 'http://127.0.0.1:14380/', '0100000001', '1/001', 'C26TAA');
INSERT INTO dbo.GA_tblInvoice (InvoiceID, CusCode, CusName, CusAddress, CusTaxCode, CusEmail, PaymentMethod, CurrencyID, VatText)
    VALUES ('HD0001', 'KH01', 'Công ty Thép Miền Bắc', 'Số 1 đường Mẫu, Hà Nội', '0100000002', 'ketoan@thepmienbac.example',
        'TM/CK', 'VND', '10%');
INSERT INTO dbo.GA_tblInvoiceLine VALUES ('HD0001', 1, 'Thép tấm', '', 'kg', 100, 12000, 1200000),
    ('HD0001', 2, 'Sơn chống gỉ', 'Màu xám', 'lít', 10, 55000, 550000);

-- Dòng nhà cung cấp và khóa, số hóa đơn hiện có; đưa đầu (kèm tiền trước, tiền thuế, tiền sau thuế) và dòng
-- hóa đơn vào z<outputname>_GA_tmpInvPub1 và ..._GA_tmpInvPub2.
CREATE FUNCTION dbo.GA_spInvPub_Load(invoiceid text, outputname text)
RETURNS TABLE (Userid text, Userpass text, UrlWS text, Taxcode text, InvForm text, InvSeri text, VanGuiID text, InvNo text)
LANGUAGE plpgsql AS $$
DECLARE t1 text := lower('z' || outputname || '_GA_tmpInvPub1'); t2 text := lower('z' || outputname || '_GA_tmpInvPub2');
BEGIN
    EXECUTE format('DROP TABLE IF EXISTS dbo.%I, dbo.%I', t1, t2);
    -- Tên cột giữ chữ hoa/thường: chương trình thay các thẻ @<tên cột> của mẫu hóa đơn.
    EXECUTE format('CREATE TABLE dbo.%I AS SELECT i.InvoiceID AS "InvoiceID", i.CusCode AS "CusCode", i.CusName AS "CusName",
        i.CusAddress AS "CusAddress", i.CusTaxCode AS "CusTaxCode", i.CusEmail AS "CusEmail", i.PaymentMethod AS "PaymentMethod",
        i.CurrencyID AS "CurrencyID", i.VatText AS "VatText", s.BaseBefVat AS "BaseBefVat", s.BaseVat AS "BaseVat",
        s.BaseBefVat + s.BaseVat AS "BaseAftVat"
        FROM dbo.GA_tblInvoice i, LATERAL (SELECT sum(l.BaseBefVat) AS BaseBefVat,
            round(sum(l.BaseBefVat) * coalesce(nullif(replace(i.VatText, ''%%'', ''''), '''')::numeric, 0) / 100, 0) AS BaseVat
            FROM dbo.GA_tblInvoiceLine l WHERE l.InvoiceID = i.InvoiceID) s
        WHERE i.InvoiceID = $1', t1) USING invoiceid;
    EXECUTE format('CREATE TABLE dbo.%I AS SELECT * FROM dbo.GA_tblInvoiceLine WHERE InvoiceID = $1', t2) USING invoiceid;
    RETURN QUERY SELECT a.Userid, a.Userpass, a.UrlWS, a.Taxcode, a.InvForm, a.InvSeri, i.VanGuiID, i.InvNo
        FROM dbo.GA_tblInvApi a, dbo.GA_tblInvoice i WHERE i.InvoiceID = GA_spInvPub_Load.invoiceid;
END $$;

-- invdate là ngày nhà cung cấp trả về (dd/MM/yyyy).
CREATE FUNCTION dbo.GA_spInvPub_Save(invoiceid text, vanguiid text, invno text, invdate text, loginid text)
RETURNS void LANGUAGE sql AS $$
    UPDATE dbo.GA_tblInvoice SET VanGuiID = $2, InvNo = $3, InvDate = to_date(nullif($4, ''), 'DD/MM/YYYY')
    WHERE InvoiceID = $1 $$;
