-- SQL Server stand-in: the customer's database (Fennorex) in PostgreSQL, schema dbo.
-- AD: tài khoản Email gửi thư, danh sách người dùng cho bảng trực tuyến, màn hình Email trên menu.
CREATE TABLE dbo.AD_tblEmailSender (Name text NOT NULL, Address text NOT NULL, PassText text NOT NULL, Host text NOT NULL,
    Port int NOT NULL, IsSSL boolean NOT NULL, LoginID text, UpdatedDate timestamp NOT NULL DEFAULT now());

INSERT INTO dbo.AD_tblMenu (MenuID, MenuText, ParentID, ModuleID, FormName, OrdNo)
    VALUES ('ADES', 'Tài khoản Email gửi thư', 'AD', 'AD', 'AD_frmEmailSender', 1);
INSERT INTO dbo.AD_tblRight (UserID, MenuID) VALUES ('admin', 'ADES');

CREATE FUNCTION dbo.AD_spEmailSender_Load()
RETURNS TABLE (Name text, Address text, PassText text, Host text, Port int, IsSSL boolean) LANGUAGE sql AS $$
    SELECT Name, Address, PassText, Host, Port, IsSSL FROM dbo.AD_tblEmailSender LIMIT 1 $$;

CREATE FUNCTION dbo.AD_spEmailSender_Save(name text, address text, passtext text, host text, port int, isssl boolean, loginid text)
RETURNS void LANGUAGE sql AS $$
    DELETE FROM dbo.AD_tblEmailSender;
    INSERT INTO dbo.AD_tblEmailSender (Name, Address, PassText, Host, Port, IsSSL, LoginID)
    VALUES (AD_spEmailSender_Save.name, AD_spEmailSender_Save.address, AD_spEmailSender_Save.passtext,
        AD_spEmailSender_Save.host, AD_spEmailSender_Save.port, AD_spEmailSender_Save.isssl, AD_spEmailSender_Save.loginid) $$;

CREATE FUNCTION dbo.AD_spUserOnline_Load()
RETURNS TABLE ("UserID" text, "UserName" text, "Connect_time" timestamp, "AppDate" timestamp, "LineID" int) LANGUAGE sql AS $$
    SELECT UserID, UserName, NULL::timestamp, NULL::timestamp, NULL::int FROM dbo.AD_tblUser WHERE IsClosed = 0 ORDER BY UserID $$;
