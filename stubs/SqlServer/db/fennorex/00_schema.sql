-- SQL Server stand-in: the customer's database (Fennorex) in PostgreSQL, schema dbo.
CREATE SCHEMA dbo;

-- AD_clsConfig.IsUpdate: SELECT LiveDate FROM AD_tblVersion
CREATE TABLE dbo.AD_tblVersion (LiveDate timestamp, LivePath text, WebLink text);
INSERT INTO dbo.AD_tblVersion VALUES ('2025-01-01 08:00:00', '', 'http://127.0.0.1:14380/');
