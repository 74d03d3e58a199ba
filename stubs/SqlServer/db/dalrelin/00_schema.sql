-- SQL Server stand-in: the central DalreLin server's database in PostgreSQL, schema dbo.
CREATE SCHEMA dbo;

-- Logins of each customer's users (AD_ucOnline merges them with its own list).
CREATE TABLE dbo.DalreLin_tblLogins (CustomerID text, UserID text, LoginDate timestamp, AppDate timestamp, LineID int);
INSERT INTO dbo.DalreLin_tblLogins VALUES
    ('DEMO', 'admin', '2025-06-02 08:00:00', '2025-05-30 10:00:00', 1),
    ('DEMO', 'user1', '2025-06-02 08:15:00', '2025-05-30 10:00:00', 2);

CREATE FUNCTION dbo.DalreLin_User_Get(customerid text)
RETURNS TABLE (UserID text, LoginDate timestamp, AppDate timestamp, LineID int)
LANGUAGE sql AS $$
    SELECT l.UserID, l.LoginDate, l.AppDate, l.LineID FROM dbo.DalreLin_tblLogins l WHERE l.CustomerID = $1 ORDER BY l.LineID
$$;
